' Writes the chosen Skyrim installation folder into local machine registry values under both the
' plain and Wow6432Node Bethesda Softworks\Skyrim keys. It then copies SkyrimPrefs.ini from that
' folder into the user's Documents\My Games\Skyrim folder and makes its Launcher section set
' bEnableFileSelection to 1. The path text box is the state the handlers share: Load fills a
' default, the browse button replaces it, and a blank value disables Save. Save runs the registry
' step before the INI step and reports which of the two succeeded.
Imports ElderScrollsVSkyrimInstallerFix.IniFile.IniSection
Imports ElderScrollsVSkyrimInstallerFix.IniFile

Public Class frmMain

    Private admin As New Administrator

    ''' <summary>
    ''' Opens HKLM\path for writing and creates the child key, closing both handles. If the parent
    ''' key does not exist, OpenSubKey returns Nothing and the next line throws, so a missing parent
    ''' or denied access both come back as False.
    ''' </summary>
    Private Function CreateSubKey(ByVal path As String, ByVal key As String) As Boolean
        Dim success As Boolean = False
        Try
            Dim k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(path, True)
            ' CreateSubKey opens the child when it already exists, so running the tool again does
            ' not fail here.
            k.CreateSubKey(key).Close()
            k.Close()
            success = True
        Catch ex As Exception
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Writes a string value under an existing HKLM key and overwrites any earlier value. It fails
    ''' the same way as CreateSubKey when the key is missing or not writable.
    ''' </summary>
    Private Function CreateSubValue(ByVal path As String, ByVal key As String, ByVal value As String) As Boolean
        Dim success As Boolean = False
        Try
            Dim k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(path, True)
            k.SetValue(key, value)
            k.Close()
            success = True
        Catch ex As Exception
        End Try
        Return success
    End Function

    Private Function GenerateRegistryEntries() As Boolean
        Dim success As Boolean = False
        Try
            Dim path As String = txtInstallationPath.Text
            ' A trailing backslash is always stored, so C:\Games\Skyrim is written as
            ' C:\Games\Skyrim\.
            If Not path.EndsWith("\") Then
                path &= "\"
            End If


            ' Only the two CreateSubValue results count: success is True when both values are written.
            success = CreateSubKey("SOFTWARE", "Bethesda Softworks")
            ' Parents are created before children because each helper opens its path first and
            ' fails when that path is missing.
            success = CreateSubKey("SOFTWARE\Bethesda Softworks", "Skyrim")
            Dim mainValueSuccess As Boolean = CreateSubValue("SOFTWARE\Bethesda Softworks\Skyrim", "Installed Path", path)

            ' The same chain is repeated under Wow6432Node, and the final value is written there
            ' as well.
            success = CreateSubKey("SOFTWARE", "Wow6432Node")
            success = CreateSubKey("SOFTWARE\Wow6432Node", "Bethesda Softworks")
            success = CreateSubKey("SOFTWARE\Wow6432Node\Bethesda Softworks", "Skyrim")
            success = CreateSubValue("SOFTWARE\Wow6432Node\Bethesda Softworks\Skyrim", "Installed Path", path) And mainValueSuccess


        Catch ex As Exception
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Returns True only after the prefs file has been copied, edited and saved. Any exception is
    ''' shown to the user and yields False.
    ''' </summary>
    Private Function AppendLauncherVariables() As Boolean
        Dim success As Boolean = False

        Try
            Dim copyOk As Boolean = False
            Dim destinationDir As String
            Dim destinationPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\My Games\Skyrim\SkyrimPrefs.ini" ' App specific path
            ' Stripping the file name leaves the Documents\My Games\Skyrim folder, which is
            ' created if absent so that the copy has a target.
            destinationDir = destinationPath.Replace("\SkyrimPrefs.ini", "")
            If Not IO.Directory.Exists(destinationDir) Then
                IO.Directory.CreateDirectory(destinationDir)
            End If
            ' The typed path is used as is, so the default becomes ...\The Elder Scrolls V
            ' Skyrim\Skyrim\SkyrimPrefs.ini.
            Dim sourcePath As String = txtInstallationPath.Text & "\Skyrim\SkyrimPrefs.ini"
            Dim appDir As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Skyrim"

            ' File.Copy below does not overwrite, so an existing prefs file is removed first when
            ' there is a source to replace it. The local application data Skyrim folder is cleared
            ' only in this case.
            If IO.File.Exists(destinationPath) And IO.File.Exists(sourcePath) Then
                IO.File.Delete(destinationPath)
                If IO.Directory.Exists(appDir) Then
                    IO.Directory.Delete(appDir, True)
                End If
            End If

            If IO.File.Exists(sourcePath) Then
                IO.File.Copy(sourcePath, destinationPath)
            End If


            ' With a source, the destination was deleted above if present, so its existence here
            ' means the copy just happened. A missing source leads to the error message.
            If IO.File.Exists(sourcePath) And IO.File.Exists(destinationPath) Then
                copyOk = True
            Else
                MsgBox("Failed to copy the source INI file (" & sourcePath & ") to the destination INI file (" & destinationPath & "). Make sure you have administrator rights when running this program!", vbCritical, "Error!")
            End If


            If copyOk Then
                Dim ini As New IniFile

                ini.Load(destinationPath, False)

                Dim sectionFound As Boolean = False

                ' The Launcher section is matched case-insensitively by upper-casing each section
                ' name.
                For Each section As IniFile.IniSection In ini.Sections
                    If section.GetName.ToUpper.Equals("LAUNCHER") Then
                        sectionFound = True
                    End If
                Next

                ' A missing section is created together with the key, so the value set below
                ' always has a key to land on.
                If Not sectionFound Then
                    Dim launcherSection As IniFile.IniSection = ini.AddSection("Launcher")
                    launcherSection.AddKey("bEnableFileSelection")
                Else
                    Dim iniFileLauncherSection As IniFile.IniSection
                    iniFileLauncherSection = ini.GetSection("Launcher")

                    Dim keyFound As Boolean = False
                    ' The key is matched case-insensitively, and it is added only when absent so
                    ' that it is not duplicated.
                    For Each key As IniFile.IniSection.IniKey In iniFileLauncherSection.Keys
                        If key.GetName.ToLower.Equals("benablefileselection") Then
                            keyFound = True
                        End If
                    Next

                    If Not keyFound Then
                        iniFileLauncherSection.AddKey("bEnableFileSelection")
                    End If
                End If

                ' The value is forced to 1 whether the key was just added or already held another
                ' value.
                ini.SetKeyValue("Launcher", "bEnableFileSelection", "1")

                ' The edited file overwrites the copied destination in place.
                ini.Save(destinationPath)

                success = True

            End If


        Catch ex As Exception
            ' Shows the full exception text, and the method returns False.
            MsgBox(ex.ToString)
        End Try


        Return success
    End Function

    Private Sub btnPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath.Click
        FBD.Description = "Select DLC installation directory"
        If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtInstallationPath.Text = FBD.SelectedPath
        End If
    End Sub

    Private Sub txtInstallationPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInstallationPath.TextChanged
        ' Whitespace-only input counts as empty, so Save cannot run without a path.
        If txtInstallationPath.Text.Trim.Equals("") Then
            btnSave.Enabled = False
        Else
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        End
    End Sub


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Only OK proceeds. Both steps always run, so a registry failure does not prevent the INI
        ' step, and the four branches report each combination.
        If MsgBox("This tool require to be run in administrator mode, if you already have run it in admin mode or have admin rights then click OK!", MsgBoxStyle.OkCancel, "Require admin mode!") = MsgBoxResult.Ok Then
            Dim regkeysuccess As Boolean = GenerateRegistryEntries()
            Dim INIsuccess As Boolean = AppendLauncherVariables()

            If regkeysuccess And INIsuccess Then
                MsgBox("Registry entries successfully generated and launcher variables successfully set!", MsgBoxStyle.Information, "All complete!")
            ElseIf regkeysuccess And Not INIsuccess Then
                MsgBox("Registry entries successfully generated but launcher variables could not be set!", MsgBoxStyle.Exclamation, "Complete with warnings!")
            ElseIf Not regkeysuccess And INIsuccess Then
                MsgBox("Registry entries could not be generated but launcher variables successfully set!", MsgBoxStyle.Exclamation, "Complete with warnings!")
            Else
                MsgBox("Registry entries could not be written and launcher variables could not be set, do you have the permissions to do so?", MsgBoxStyle.Critical, "Failed!")
            End If
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Starts from a default folder under Program Files, which the user can replace with the
        ' browse button or by typing.
        txtInstallationPath.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\The Elder Scrolls V Skyrim" ' App specific path
    End Sub
End Class
