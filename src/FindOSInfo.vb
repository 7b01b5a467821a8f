Public Class FindOSInfo

    ' The running system's version string ("6.1.7601", "10.0.19045") and its full name, from which
    ' Form1 derives the bitness.
    Public ReadOnly Property OSVersion() As String
        Get
            Return My.Computer.Info.OSVersion
        End Get
    End Property

    Public ReadOnly Property OSName() As String
        Get
            Return My.Computer.Info.OSFullName
        End Get
    End Property

End Class
