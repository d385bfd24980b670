' Runs with HOME pointed at a scratch folder (the README's test command), so My Documents and
' local application data are scratch folders too.
Public Class FrmMainTests

    ''' <summary>
    ''' The tests read the prefs back from this file and seed it with stale content; each test takes
    ''' its folder by removing the file name from this path.
    ''' </summary>
    Private ReadOnly userIni As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\My Games\Skyrim\SkyrimPrefs.ini"
    Private ReadOnly appDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Skyrim"

    Shared Sub New()
        ' Keeps the registry writes away from Mono's own registry folder.
        Dim registryDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' A fresh random folder on each run means the registry values the tests check can only
        ' come from this run.
        Directory.CreateDirectory(registryDir)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registryDir)
    End Sub

    Private Shared Function NewShownForm() As frmMain
        Dim form As New frmMain
        ' Showing the form runs its start-up work; the default-path test expects the path box to
        ' be filled once this returns.
        form.Show()
        Return form
    End Function

    Private Shared Function RunStep(form As frmMain, name As String) As Boolean
        ' Calls a private instance method by name with no arguments and converts the returned
        ' Object to Boolean; a misspelled name makes GetMethod return Nothing, so Invoke fails.
        Return GetType(frmMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, Nothing)
    End Function

    ' Makes a game folder whose prefs file holds these lines and shows the form with it chosen.
    Private Shared Function FormForGameFolder(ParamArray prefs As String()) As frmMain
        ' Each call gets its own random game folder, so tests never share a source prefs file.
        Dim gameDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(gameDir & "\Skyrim")
        File.WriteAllLines(gameDir & "\Skyrim\SkyrimPrefs.ini", prefs)
        Dim form As frmMain = NewShownForm()
        ' Set after Show, so it replaces the default path filled at start-up.
        form.Controls("txtInstallationPath").Text = gameDir
        Return form
    End Function

    <Fact>
    Public Sub StartFillsDefaultPathAndSaveFollowsIt()
        Using form As frmMain = NewShownForm()
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\The Elder Scrolls V Skyrim", form.Controls("txtInstallationPath").Text)
            Assert.True(form.Controls("btnSave").Enabled)
            ' A path of only a space must disable Save, the same as an empty path.
            form.Controls("txtInstallationPath").Text = " "
            Assert.False(form.Controls("btnSave").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesRegistryAndEnablesLauncherBesideOtherSections()
        Using form As frmMain = FormForGameFolder("[General]", "sLanguage=ENGLISH", "[Display]", "iSize W=1280", "iSize H=720")
            Assert.True(RunStep(form, "GenerateRegistryEntries"))
            ' The stored path is expected to end with a backslash.
            Dim expected As String = form.Controls("txtInstallationPath").Text & "\"
            Assert.Equal(expected, Registry.LocalMachine.OpenSubKey("SOFTWARE\Bethesda Softworks\Skyrim").GetValue("Installed Path"))
            ' The 64-bit redirect key must hold the same value as the main key.
            Assert.Equal(expected, Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Bethesda Softworks\Skyrim").GetValue("Installed Path"))

            Assert.True(RunStep(form, "AppendLauncherVariables"))
            ' Existing sections keep their order and keys, each section is followed by a blank
            ' line, and the new Launcher section comes last.
            Assert.Equal({"[General]", "sLanguage=ENGLISH", "", "[Display]", "iSize W=1280", "iSize H=720", "", "[Launcher]", "bEnableFileSelection=1", ""}, File.ReadAllLines(userIni))
        End Using
    End Sub

    <Fact>
    Public Sub LauncherKeyInOtherCaseIsSetOnce()
        Using form As frmMain = FormForGameFolder("[LAUNCHER]", "BENABLEFILESELECTION=0", "sOther=x")
            Assert.True(RunStep(form, "AppendLauncherVariables"))
            ' Names match in any case: the existing section and key keep their spelling, the value
            ' becomes 1, and no second Launcher entry is added.
            Assert.Equal({"[LAUNCHER]", "BENABLEFILESELECTION=1", "sOther=x", ""}, File.ReadAllLines(userIni))
        End Using
    End Sub

    <Fact>
    Public Sub ExistingUserCopyIsReplacedAndAppDataRemoved()
        Using form As frmMain = FormForGameFolder("[Launcher]", "bEnableFileSelection=1")
            Directory.CreateDirectory(userIni.Replace("\SkyrimPrefs.ini", ""))
            ' Stale content here shows that the user copy is replaced, not merged.
            File.WriteAllLines(userIni, {"[Old]", "sStale=1"})
            Directory.CreateDirectory(appDir)
            Assert.True(RunStep(form, "AppendLauncherVariables"))
            Assert.Equal({"[Launcher]", "bEnableFileSelection=1", ""}, File.ReadAllLines(userIni))
            Assert.False(Directory.Exists(appDir))
        End Using
    End Sub

    <Fact>
    Public Sub FolderWithoutSourceKeepsUserCopyAndAppData()
        Using form As frmMain = NewShownForm(), closer As New Timer With {.Interval = 200}
            ' This folder is never created, so the step finds no source prefs file.
            form.Controls("txtInstallationPath").Text = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
            Directory.CreateDirectory(appDir)
            Directory.CreateDirectory(userIni.Replace("\SkyrimPrefs.ini", ""))
            File.WriteAllLines(userIni, {"[Old]", "sKept=1"})
            ' Closes the step's error message box.
            AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form).Last().Close()
            ' Started before the step because the call does not return until its message box is
            ' closed.
            closer.Start()
            Assert.False(RunStep(form, "AppendLauncherVariables"))
            ' A failed step must leave the user copy and the app-data folder as they were.
            Assert.Equal({"[Old]", "sKept=1"}, File.ReadAllLines(userIni))
            Assert.True(Directory.Exists(appDir))
        End Using
    End Sub

End Class
