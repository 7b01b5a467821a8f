' niZER's organizing script. The form decrypts it from bin\nizer.dll and runs it as
'   cscript 007cmdLine.vbs <user> <bitness> "<folder>" <rename> "<threshold>"
' The picture and video files that stand directly in the folder move into a folder for their
' month, yyyy-mm, and the files of a day with at least <threshold> of them into that day's event
' folder inside it, yyyy-mm-dd Event. The day a file was taken is its last-modified date. A trial
' user's run organizes at most 20 files. The bitness is passed on by the form; nothing here
' depends on it.
Option Explicit

Const TRIAL_LIMIT = 20
Const MEDIA_EXTENSIONS = "|jpg|jpeg|png|gif|bmp|tif|tiff|heic|mp4|mov|avi|wmv|mpg|mpeg|3gp|mkv|m4v|"

Dim fso, sUser, sFolder, bRename, iThreshold
Dim dFiles, dDays, oFile, sPath, sDay, sExt, sTarget, sName, iNumber

Set fso = CreateObject("Scripting.FileSystemObject")
sUser = WScript.Arguments(0)
sFolder = WScript.Arguments(2)
bRename = (WScript.Arguments(3) = "Yes")
iThreshold = CLng(WScript.Arguments(4))

Function DayOf(dDate)
    DayOf = Year(dDate) & "-" & Right("0" & Month(dDate), 2) & "-" & Right("0" & Day(dDate), 2)
End Function

Function FolderIn(sParent, sChild)
    Dim sPath
    sPath = fso.BuildPath(sParent, sChild)
    If Not fso.FolderExists(sPath) Then fso.CreateFolder sPath
    FolderIn = sPath
End Function

' The files to organize, each with its day, and the number of files of each day.
Set dFiles = CreateObject("Scripting.Dictionary")
Set dDays = CreateObject("Scripting.Dictionary")
For Each oFile In fso.GetFolder(sFolder).Files
    If sUser = "Trial" And dFiles.Count >= TRIAL_LIMIT Then Exit For
    If InStr(MEDIA_EXTENSIONS, "|" & LCase(fso.GetExtensionName(oFile.Name)) & "|") > 0 Then
        sDay = DayOf(oFile.DateLastModified)
        dFiles.Add oFile.Path, sDay
        dDays(sDay) = dDays(sDay) + 1
    End If
Next

' Renamed files are numbered after their day, skipping names already taken; nothing is
' overwritten, so a file whose name is taken in its folder stays where it is.
For Each sPath In dFiles.Keys
    sDay = dFiles(sPath)
    sTarget = FolderIn(sFolder, Left(sDay, 7))
    If dDays(sDay) >= iThreshold Then sTarget = FolderIn(sTarget, sDay & " Event")
    If bRename Then
        sExt = LCase(fso.GetExtensionName(sPath))
        iNumber = 0
        Do
            iNumber = iNumber + 1
            sName = sDay & "_" & Right("00" & iNumber, 3) & "." & sExt
        Loop While fso.FileExists(fso.BuildPath(sTarget, sName))
    Else
        sName = fso.GetFileName(sPath)
    End If
    If Not fso.FileExists(fso.BuildPath(sTarget, sName)) Then fso.MoveFile sPath, fso.BuildPath(sTarget, sName)
Next
