Imports System.Net
Imports Xunit

Public Class StartTests

    ' dkfDaysAgo: -1 for no DKF, 0 for one stamped today, 1 for yesterday.
    Private Shared Function StartWith(ByVal s As Scratch, ByVal sKey As String, ByVal dkfDaysAgo As Integer) As Form1
        ' sKey Nothing leaves no LIC; the DKF, when asked for, is stamped with the date dkfDaysAgo
        ' days back in yyyyMMdd form.
        Dim lic As New LICFile
        If sKey IsNot Nothing Then lic.GenerateLIC(sKey, Scratch.Passcode)
        If dkfDaysAgo >= 0 Then lic.GenerateDKF(Format(Now.AddDays(-dkfDaysAgo), "yyyyMMdd"), Scratch.Passcode)
        Return s.Start()
    End Function

    ''' <summary>
    ''' A licence for this host opens with no message; each trial licence opens after one message,
    ''' with its label suffix.
    ''' </summary>
    <Theory>
    <InlineData("HOST", -1, "")>
    <InlineData("TRIAL1", -1, " (Trial - 1)")>
    <InlineData("TRIAL", 1, " (Trial)")>
    Public Sub AcceptedLicenceNamesTheHost(ByVal sKey As String, ByVal dkfDaysAgo As Integer, ByVal sLabel As String)
        Using s As New Scratch
            ' "HOST" stands for the machine's real host name, since a host licence must match it.
            Dim form = StartWith(s, If(sKey = "HOST", Dns.GetHostName(), sKey), dkfDaysAgo)
            Assert.Equal("Licensed to " & UCase(Dns.GetHostName()) & sLabel, form.Label5.Text)
            Assert.True(form.Visible)
            Assert.Equal(If(sKey = "HOST", 0, 1), s.Messages.Count)
            form.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Refused: no LIC, TRIAL1 with any DKF, TRIAL stamped today or with no DKF, and another host's
    ''' name; each is matched by a fragment of its message.
    ''' </summary>
    <Theory>
    <InlineData(Nothing, -1, "License file is missing. Please reinstall application (niZER 2320).")>
    <InlineData("TRIAL1", 1, "(niZER 2325)")>
    <InlineData("TRIAL", 0, "has already been run once today")>
    <InlineData("TRIAL", -1, "(niZER 2330)")>
    <InlineData("OTHERHOST", -1, "does not match this host (niZER 2335)")>
    Public Sub RefusedLicenceClosesTheForm(ByVal sKey As String, ByVal dkfDaysAgo As Integer, ByVal sMessage As String)
        Using s As New Scratch
            Dim form = StartWith(s, sKey, dkfDaysAgo)
            Assert.Contains(s.Messages, Function(m) m.Contains(sMessage))
            Assert.False(form.Visible)
        End Using
    End Sub

End Class
