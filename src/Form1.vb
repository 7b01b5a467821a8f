' At load, the form checks that a LIC file exists under BIN, labels the OS as 64bit, 32bit or
' INDETERMINATE, and compares the key read from LIC with keys hashed from "TRIAL1", "TRIAL" and
' the host name to set sUser. For trial keys it also reads a date from a DKF file in the temp
' folder. Clicking Button1 decrypts nizer.dll into a script, runs it through cscript with sUser,
' the bitness, both text boxes and the combo selection, and then deletes it. sUser and
' strOSBitversion carry state from load to click.
Imports System.Security.Cryptography
Imports System.Net
Imports System.IO
Public Class Form1

    Dim osInfo As New FindOSInfo
    Dim oHash As New niZERHash
    Dim lic As New LICFile

    ''' <summary>
    ''' These are declared without a type, so they are late-bound Objects; filesys holds a COM
    ''' Scripting.FileSystemObject.
    ''' </summary>
    Dim intOSVersion, intOSName, sUser, filesys

    ''' <summary>
    ''' DKFexists holds the strings "Yes" or "No", which the license branches below test.
    ''' </summary>
    Dim TRIAL1key, TRIALkey, HOSTkey, LICkey, DKFexists, DKFdate, strOSBitversion As String

    Const niZERPasscode = "PASSCODE_PLACEHOLDER"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBox1.SelectedIndex = 0

        Label5.Text = "Licensed to " & UCase(Dns.GetHostName) & " (Unverified)"
        filesys = CreateObject("Scripting.FileSystemObject")

        sUser = "Unverified"
        If Not filesys.FileExists(Directory.GetCurrentDirectory() & "\BIN\LIC") Then
            MsgBox("License file is missing. Please reinstall application (niZER 2320).")
            Me.Close()
        End If

        ' Mid takes the first three characters of the version, so "6.1.7601" becomes 6.1 and
        ' "5.2.3790" becomes 5.2; intOSName is the position of "64" in the OS name, or 0 if it is
        ' absent.
        intOSVersion = Val(Mid(osInfo.OSVersion, 1, 3))
        intOSName = InStr(osInfo.OSName, "64")

        ' 64bit needs both a version of 5.2 or 6 and above and "64" in the name; version 6.1
        ' without "64" falls to 32bit because it is at least 5.
        If (intOSVersion = 5.2 Or intOSVersion >= 6) And intOSName > 0 Then

            strOSBitversion = "64bit"

        ElseIf intOSVersion >= 5 Then

            strOSBitversion = "32bit"

        Else
            strOSBitversion = "INDETERMINATE"

        End If


        ' All four keys use the same passcode, so LICkey can equal one of them only if it was
        ' produced the same way.
        TRIAL1key = oHash.CreateHashForHostKey("TRIAL1", niZERPasscode)
        TRIALkey = oHash.CreateHashForHostKey("TRIAL", niZERPasscode)
        HOSTkey = oHash.CreateHashForHostKey(Dns.GetHostName(), niZERPasscode)
        LICkey = lic.GetHashedKeyFromLICorDKF("LIC", niZERPasscode)

        If filesys.FileExists(Path.GetTempPath() & "DKF") Then

            DKFexists = "Yes"

            Dim encDKF As Object = lic.GetHashedKeyFromLICorDKF("DKF", niZERPasscode)
            DKFdate = oHash.DeHashDateKey(encDKF, niZERPasscode)

        Else

            DKFexists = "No"

        End If

        ' Select Case tries TRIAL1key, then TRIALkey, then HOSTkey, and the first match wins.
        Select Case LICkey
            Case TRIAL1key

                ' A first-run trial key is rejected while a DKF is present.
                If DKFexists = "Yes" Then
                    MsgBox("LIC-DKF handshake failed(TRIAL-1). Old installation detected. (niZER 2325)")
                    Me.Close()
                Else
                    MsgBox("niZER is currently running with TRIAL license key. This license allows to" & vbNewLine & "... organize 20 pictures or videos in each run " & vbNewLine & "... one run per day" & vbNewLine & vbNewLine & "Please upgrade to FULL license key to have no restrictions on number of runs " & vbNewLine & "per day or number of pictures / videos in each run.")
                    sUser = "Trial"
                    Label5.Text = "Licensed to " & UCase(Dns.GetHostName) & " (Trial - 1)"
                End If


            Case TRIALkey

                If DKFexists = "Yes" Then
                    MsgBox("niZER is currently running with TRIAL license key. This license allows to" & vbNewLine & "... organize 20 pictures or videos in each run " & vbNewLine & "... one run per day" & vbNewLine & vbNewLine & "Please upgrade to FULL license key to have no restrictions on number of runs " & vbNewLine & "per day or number of pictures / videos in each run.")
                    ' Both values are eight-digit year-month-day strings, so string order matches
                    ' calendar order and a run is allowed only when the stored date is before
                    ' today.
                    If DKFdate < Format(Now, "yyyyMMdd") Then
                        sUser = "Trial"
                        Label5.Text = "Licensed to " & UCase(Dns.GetHostName) & " (Trial)"
                    Else
                        MsgBox("niZER with TRIAL license key has already been run once today." & vbNewLine & "It can now be used only tomorrow or later")
                        Me.Close()
                    End If

                Else
                    MsgBox("LIC-DKF handshake failed(TRIAL). Missing installation files (niZER 2330).")
                    Me.Close()

                End If


            Case HOSTkey
                sUser = "Licensed"
                Label5.Text = "Licensed to " & UCase(Dns.GetHostName)

            ' Any other key, including one hashed from a different host name, closes the form.
            Case Else
                MsgBox("The License file (LIC) does not match this host (niZER 2335)")
                Me.Close()
        End Select

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        Button1.Text = "Processing ..."
        Button1.Enabled = False
        TextBox1.Enabled = False
        ComboBox1.Enabled = False
        TextBox2.Enabled = False


        ' If sUser is still "Unverified", nothing runs, but the controls are re-enabled below.
        If sUser = "Licensed" Or sUser = "Trial" Then

            filesys = CreateObject("Scripting.FileSystemObject")

            If Not My.Computer.FileSystem.DirectoryExists(TextBox1.Text) Then
                MsgBox("The specified folder path doesn't exist")
            Else

                Dim cmdLns, encFilename, decFilename As String

                decFilename = Directory.GetCurrentDirectory() & "\bin\007cmdLine.vbs"
                encFilename = Directory.GetCurrentDirectory() & "\bin\nizer.dll"

                Try

                    DecryptFile(encFilename, decFilename, niZERPasscode)

                Catch ex As Exception

                    MsgBox("Unable to read or execute nizer.dll (niZER 3305)")
                    Me.Close()
                    Exit Sub
                End Try

                ' Quotes are stripped from both text boxes so they cannot end the quoted arguments
                ' early; ComboBox1.Text is passed unquoted, so a space in it would split it into
                ' two arguments.
                cmdLns = "cscript .\bin\007cmdLine.vbs " + sUser + " " + strOSBitversion + " " + """" + Replace(TextBox1.Text, """", "") + """" + " " + ComboBox1.Text + " " + """" + Replace(TextBox2.Text, """", "") + """"

                Try

                    ' Waiting for the script to exit keeps the DeleteFile below from removing it
                    ' while cscript still runs.
                    Shell(cmdLns, AppWinStyle.Hide, True)

                Catch ex As Exception

                    MsgBox("Check nizer.dll output (niZER 3310)")
                    Me.Close()
                End Try

                filesys.DeleteFile(decFilename)

                MsgBox("Successfully organized picture and video files into folders")

                ' After a trial run, LIC is rewritten with the TRIAL key and DKF is stamped with
                ' today, so the next load takes the TRIALkey branch and its once-a-day date check.
                If sUser = "Trial" Then
                    lic.GenerateLIC("TRIAL", niZERPasscode)
                    lic.GenerateDKF(Format(Now, "yyyyMMdd"), niZERPasscode)
                    Me.Close()
                End If

            End If

        End If

        Button1.Enabled = True
        Button1.Text = "Process"
        TextBox1.Enabled = True
        ComboBox1.Enabled = True
        TextBox2.Enabled = True

    End Sub
End Class
