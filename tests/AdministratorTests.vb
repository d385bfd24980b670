''' <summary>
''' Checks that IsVistaOrHigher returns True exactly when the running OS major version is 6 or
''' above.
''' </summary>
Public Class AdministratorTests

    <Fact>
    Public Sub IsVistaOrHigherFollowsTheMajorVersion()
        Assert.Equal(Environment.OSVersion.Version.Major >= 6, New ElderScrollsVSkyrimInstallerFix.Administrator().IsVistaOrHigher())
    End Sub

End Class
