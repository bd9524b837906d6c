''' <summary>
''' The installer's jobs, through Form2 as the start joins it, with the FEMAP stand-in of stubs/.
''' One class, so the tests that set FEMAP_EXEPATH and the working directory run one at a time.
''' </summary>
Public Class InstallerTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh random folder under the temp path for each test instance; the trailing "/" lets
    ''' later code append file names to it directly.
    ''' </summary>
    Private ReadOnly ExePath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
    ''' <summary>
    ''' AssertInstalled expects the winLIFE submenu to hold these titles in this listed order, each
    ''' title with one command pointing at its file under winLIFE\.
    ''' </summary>
    Private ReadOnly Programs As New Dictionary(Of String, String) From {
        {"Create surface group", "oberflgruppe.exe"}, {"Create surface plate", "oberflplates.exe"},
        {"Create weld groups", "nahtgruppe.exe"}, {"Start data export for winLIFE", "winLIFEexport.exe"},
        {"Data import from winLIFE", "importneutral.exe"}, {"Export node list", "knotengruppe.exe"},
        {"Export element list", "elementgruppe.exe"}}

    ' Unlike Environment.SetEnvironmentVariable, keeps a setting that is empty.
    <DllImport("libc")>
    Private Shared Function setenv(name As String, value As String, overwrite As Integer) As Integer
    End Function

    Public Sub New()
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory) ' holds winLIFE\
        Directory.CreateDirectory(ExePath)
        ' With this set, FemapModel's constructor succeeds and keeps femap_menus.txt in ExePath;
        ' the tests for a missing FEMAP clear or empty it again.
        Environment.SetEnvironmentVariable("FEMAP_EXEPATH", ExePath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Application.DoEvents() ' lets Mono destroy the windows of the disposed forms
        ' Cleared before the folder goes, so no test inherits a path that no longer exists.
        Environment.SetEnvironmentVariable("FEMAP_EXEPATH", Nothing)
        Directory.Delete(ExePath, True)
    End Sub

    Private Shared Function Laden() As Form2
        Dim frm As New Form2
        ' Does what Main does but without Application.Run, so the labels can be read as soon as
        ' the install has run.
        frm.Form2Laden()
        Return frm
    End Function

    Private Function Entries() As String()()
        ' For a menu line f(1) is the parent, f(2) the id, f(3) shown and f(5) the title; for a
        ' command line f(1) is the title and f(2) the command.
        Return File.ReadAllLines(ExePath & "femap_menus.txt").Select(Function(line) line.Split(ControlChars.Tab)).ToArray()
    End Function

    ' One shown winLIFE submenu in the menu bar with the seven entries, each a command for its copied program.
    ' Returns the submenu's line.
    Private Function AssertInstalled() As String()
        Dim lines = Entries()
        Dim submenu = Assert.Single(lines, Function(f) f(0) = "menu" AndAlso f(1) = "Menu Bar" AndAlso f(5) = "winLIFE")
        Assert.Equal("True", submenu(3))
        ' Children are matched by parent = the submenu's id, f(2), and compared in order.
        Assert.Equal(Programs.Keys, lines.Where(Function(f) f(0) = "menu" AndAlso f(1) = submenu(2)).Select(Function(f) f(5)))
        For Each program In Programs
            Dim command = Assert.Single(lines, Function(f) f(0) = "command" AndAlso f(1) = program.Key)
            ' The registered command keeps the "\" separator, while the copied file is looked up
            ' with "/", the separator of the file system these tests run on.
            Assert.Equal(ExePath & "winLIFE\" & program.Value, command(2))
            Assert.True(File.Exists(ExePath & "winLIFE/" & program.Value))
        Next
        Return submenu
    End Function

    <Fact>
    Public Sub Start_OpensWindowUntilOkEndsProgram()
        ' The child process inherits this unset variable, so it takes the not-running path.
        Environment.SetEnvironmentVariable("FEMAP_EXEPATH", Nothing)
        Using program = Process.Start("mono", "ToolsEinbinden.exe")
            Assert.True(Process.Start("xdotool", "search --sync --onlyvisible --name ""FEMAP instaltion path""").WaitForExit(30000))
            ' Still running after two seconds shows that Application.Run holds the window open.
            Assert.False(program.WaitForExit(2000))
            Assert.True(Process.Start("xdotool", "search --onlyvisible --name ""FEMAP instaltion path"" windowfocus key space").WaitForExit(10000))
            Assert.True(program.WaitForExit(30000))
            Assert.Equal(0, program.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub NoFemap_ShowsErrorAndOk()
        Environment.SetEnvironmentVariable("FEMAP_EXEPATH", Nothing)
        Using frm = Laden()
            Assert.StartsWith("E R R O R : FEMAP is not running!", frm.Controls("lblDateipfad").Text)
            Assert.False(frm.Controls("lblsuchen").Visible)
            Assert.True(frm.Controls("cmdfertigOK").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub NoInstallPath_SaysSoAndAddsNothing()
        ' An empty value keeps the variable defined, so ExePath is "" rather than Nothing and the
        ' constructor does not throw.
        setenv("FEMAP_EXEPATH", "", 1)
        Using frm = Laden()
            Assert.Equal("!! No FEMAP installation detected  !!", frm.Controls("lblDateipfad").Text)
            Assert.False(frm.Controls("lblsuchen").Visible)
            Assert.True(frm.Controls("cmdfertigOK").Visible)
        End Using
        ' With ExePath "", Path.Combine gives a bare "femap_menus.txt" in the working directory,
        ' so its absence shows that nothing was added.
        Assert.False(File.Exists("femap_menus.txt"))
    End Sub

    <Fact>
    Public Sub Install_CopiesProgramsAndAddsMenuOnceOnRerun()
        Using frm = Laden()
            Assert.Equal("READY, the winLIFE interface is installed in FEMAP", frm.Controls("lblsuchen").Text)
            Assert.Equal("winLIFE files are in " & ExePath & "winLIFE\", frm.Controls("lblDateipfad").Text)
            Assert.True(frm.Controls("cmdfertigOK").Visible)
        End Using
        AssertInstalled()
        ' A second install in the same folder; the Single checks then prove that the submenu and
        ' commands were not duplicated.
        Laden().Dispose()
        AssertInstalled()
    End Sub

    <Fact>
    Public Sub Install_ShowsHiddenSubmenuAgain()
        File.WriteAllLines(ExePath & "femap_menus.txt", {"menu" & vbTab & "Menu Bar" & vbTab & "3" & vbTab & "True" & vbTab & "False" & vbTab & "File",
                                                         "menu" & vbTab & "Menu Bar" & vbTab & "7" & vbTab & "False" & vbTab & "False" & vbTab & "winLIFE"})
        Laden().Dispose()
        ' Id 7 is kept, so the hidden submenu was reused; a new one would have got id 8 from
        ' AddEntry's highest id plus one.
        Assert.Equal("7", AssertInstalled()(2))
    End Sub
End Class
