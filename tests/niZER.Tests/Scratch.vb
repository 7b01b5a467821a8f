Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' A scratch working folder, as the program runs in, with its bin folder also named BIN, as the
' case-insensitive file system that the program was written for has it. The DKF, which the program
' keeps in the temp path, is removed before and after.
Public Class Scratch
    Implements IDisposable

    Public Const Passcode As String = "PASSCODE_PLACEHOLDER"
    Public Shared ReadOnly DKF As String = Path.GetTempPath() & "DKF"
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly sOldFolder As String = Directory.GetCurrentDirectory()

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "bin"))
        Directory.SetCurrentDirectory(Folder)
        Shell("ln -s bin BIN", AppWinStyle.Hide, True)
        File.Delete(DKF)
    End Sub

    ' Runs the action; each message box that it opens is closed and its text kept.
    Public Sub ClosingMessageBoxes(ByVal action As Action)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                        Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If text IsNot Nothing Then
                            Messages.Add(CStr(text.GetValue(box)))
                            box.Close()
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
    End Sub

    ' Opens Form1 as the program does, which runs its licence check.
    Public Function Start() As Form1
        Dim form As New Form1
        ClosingMessageBoxes(AddressOf form.Show)
        Return form
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(sOldFolder)
        File.Delete(DKF)
        Directory.Delete(Folder, True)
    End Sub

End Class
