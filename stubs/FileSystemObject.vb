' Stand-in for the Windows Scripting Runtime's FileSystemObject, which COM serves on Windows and
' which is not on this machine. CreateObject("Scripting.FileSystemObject") finds it by its ProgId.
' Only the members that the program calls, doing the real file work with System.IO.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    Public Function FileExists(ByVal sPath As String) As Boolean
        Return File.Exists(sPath)
    End Function

    Public Sub DeleteFile(ByVal sPath As String)
        File.Delete(sPath)
    End Sub

    Public Function CreateTextFile(ByVal sPath As String, Optional ByVal bOverwrite As Boolean = True) As TextStream
        Return New TextStream(New StreamWriter(New FileStream(sPath, If(bOverwrite, FileMode.Create, FileMode.CreateNew))))
    End Function

    ' iomode 1 opens the file for reading, 2 for writing (emptied first).
    Public Function OpenTextFile(ByVal sPath As String, Optional ByVal iIOMode As Integer = 1) As TextStream
        If iIOMode = 2 Then
            Return New TextStream(New StreamWriter(sPath, False))
        End If
        Return New TextStream(New StreamReader(sPath))
    End Function

End Class

Public Class TextStream

    Private ReadOnly oReader As TextReader
    Private ReadOnly oWriter As TextWriter

    Friend Sub New(ByVal reader As TextReader)
        oReader = reader
    End Sub

    Friend Sub New(ByVal writer As TextWriter)
        oWriter = writer
    End Sub

    Public Function ReadLine() As String
        Return oReader.ReadLine()
    End Function

    Public Sub WriteLine(ByVal sText As String)
        oWriter.WriteLine(sText)
    End Sub

    Public Sub Close()
        If oReader IsNot Nothing Then oReader.Close()
        If oWriter IsNot Nothing Then oWriter.Close()
    End Sub

End Class
