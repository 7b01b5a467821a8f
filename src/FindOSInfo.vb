Public Class FindOSInfo

    ' The running system's version string ("6.1.7601", "10.0.19045") and its full name with its
    ' architecture ("Microsoft Windows 7 Professional 64-bit"), from which Form1 derives the bitness.
    Public ReadOnly Property OSVersion() As String
        Get
            Return My.Computer.Info.OSVersion
        End Get
    End Property

    Public ReadOnly Property OSName() As String
        Get
            Return My.Computer.Info.OSFullName & If(Environment.Is64BitOperatingSystem, " 64-bit", " 32-bit")
        End Get
    End Property

End Class
