Imports System.IO
Imports System.Net
Imports Xunit

Public Class ProcessTests

    ''' <summary>
    ''' Each file holds its own name as text, and its last write time is set to dDay, the date the
    ''' organizing tests expect it to be filed under.
    ''' </summary>
    Private Shared Sub MakeFiles(ByVal sFolder As String, ByVal dDay As Date, ParamArray names As String())
        Directory.CreateDirectory(sFolder)
        For Each sName In names
            File.WriteAllText(Path.Combine(sFolder, sName), sName)
            File.SetLastWriteTime(Path.Combine(sFolder, sName), dDay)
        Next
    End Sub

    <Fact>
    Public Sub TrialRunOrganizesTheFolderAndStampsToday()
        Using s As New Scratch
            Dim lic As New LICFile, oHash As New niZERHash
            ' Copies the shipped, encrypted nizer.dll into the scratch bin, since the run decrypts
            ' and runs it from there.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bin", "nizer.dll"), Path.Combine(s.Folder, "bin", "nizer.dll"))
            lic.GenerateLIC("TRIAL1", Scratch.Passcode)
            Dim sPics = Path.Combine(s.Folder, "my pics")
            ' Three files share 4 March and TextBox2 is "3", so they are expected in a "2025-03-04
            ' Event" subfolder; d.png, alone in April, goes straight into 2025-04; notes.txt is
            ' neither picture nor video and stays put; b.JPG checks that extensions match in
            ' either case.
            MakeFiles(sPics, #3/4/2025 10:00#, "a.jpg", "b.JPG", "c.mov", "notes.txt")
            MakeFiles(sPics, #4/1/2025 10:00#, "d.png")

            Dim form = s.Start()
            form.TextBox1.Text = sPics
            form.TextBox2.Text = "3"
            s.ClosingMessageBoxes(AddressOf form.Button1.PerformClick)

            Assert.Equal("Successfully organized picture and video files into folders", s.Messages.Last())
            Assert.Equal({"a.jpg", "b.JPG", "c.mov"}, Directory.GetFiles(Path.Combine(sPics, "2025-03", "2025-03-04 Event")).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
            Assert.True(File.Exists(Path.Combine(sPics, "2025-04", "d.png")))
            Assert.True(File.Exists(Path.Combine(sPics, "notes.txt")))
            ' The decrypted script is expected to be removed from bin once the run ends.
            Assert.False(File.Exists(Path.Combine(s.Folder, "bin", "007cmdLine.vbs")))
            ' A TRIAL1 licence is expected to become TRIAL after its one run, with the DKF stamped
            ' with today's date.
            Assert.Equal(oHash.CreateHashForHostKey("TRIAL", Scratch.Passcode), lic.GetHashedKeyFromLICorDKF("LIC", Scratch.Passcode))
            Assert.Equal(Format(Now, "yyyyMMdd"), oHash.DeHashDateKey(lic.GetHashedKeyFromLICorDKF("DKF", Scratch.Passcode), Scratch.Passcode))
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FolderThatDoesNotExistIsRefused()
        Using s As New Scratch
            Dim lic As New LICFile
            ' A licence for this host lets Start pass without trial messages, so the folder error
            ' is the only message.
            lic.GenerateLIC(Dns.GetHostName(), Scratch.Passcode)
            Dim form = s.Start()
            form.TextBox1.Text = Path.Combine(s.Folder, "missing")
            s.ClosingMessageBoxes(AddressOf form.Button1.PerformClick)

            Assert.Equal({"The specified folder path doesn't exist"}, s.Messages)
            Assert.False(File.Exists(Scratch.DKF))
            ' The refused run leaves no DKF and Button1 enabled again for another try.
            Assert.True(form.Button1.Enabled)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableNizerDllStopsTheRunWithoutStampingIt()
        Using s As New Scratch
            ' Plain text cannot be decrypted as nizer.dll, so the run stops with 3305 and the DKF
            ' is not stamped.
            File.WriteAllText(Path.Combine(s.Folder, "bin", "nizer.dll"), "not encrypted")
            Call New LICFile().GenerateLIC("TRIAL1", Scratch.Passcode)
            Dim form = s.Start()
            form.TextBox1.Text = s.Folder
            s.ClosingMessageBoxes(AddressOf form.Button1.PerformClick)

            Assert.Equal("Unable to read or execute nizer.dll (niZER 3305)", s.Messages.Last())
            Assert.False(File.Exists(Scratch.DKF))
        End Using
    End Sub

    ' The script as the form runs it: a trial run takes 20 files at most, and renamed files are
    ' numbered after their day past the names already taken.
    <Fact>
    Public Sub ScriptLimitsATrialRunAndRenamesPastTakenNames()
        Using s As New Scratch
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "007cmdLine.vbs"), Path.Combine(s.Folder, "bin", "007cmdLine.vbs"))
            Dim sPics = Path.Combine(s.Folder, "pics")
            ' Twenty-five files share one day, and 2025-03-04_001.jpg already sits in the month
            ' folder; the trial run takes 20 of them and leaves 5, numbering them 002 to 021, so
            ' the folder ends with 001 to 021.
            MakeFiles(sPics, #3/4/2025#, Enumerable.Range(1, 25).Select(Function(i) i & ".jpg").ToArray())
            MakeFiles(Path.Combine(sPics, "2025-03"), #3/4/2025#, "2025-03-04_001.jpg")

            ' The relative script path works because Scratch made the scratch folder current, and
            ' the final True makes Shell wait for cscript to finish before the asserts.
            Shell("cscript .\bin\007cmdLine.vbs Trial 64bit """ & sPics & """ Yes ""99""", AppWinStyle.Hide, True)

            Assert.Equal(5, Directory.GetFiles(sPics).Length)
            Assert.Equal(Enumerable.Range(1, 21).Select(Function(i) "2025-03-04_" & Format(i, "000") & ".jpg"),
                         Directory.GetFiles(Path.Combine(sPics, "2025-03")).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub ShippedNizerDllIsTheScript()
        Dim sBase = AppDomain.CurrentDomain.BaseDirectory
        Dim sDecrypted = Path.GetTempFileName()
        ' Decrypts the shipped nizer.dll with the passcode and expects exactly the text of
        ' 007cmdLine.vbs.
        DecryptFile(Path.Combine(sBase, "bin", "nizer.dll"), sDecrypted, Scratch.Passcode)
        Assert.Equal(File.ReadAllText(Path.Combine(sBase, "007cmdLine.vbs")), File.ReadAllText(sDecrypted))
        File.Delete(sDecrypted)
    End Sub

End Class
