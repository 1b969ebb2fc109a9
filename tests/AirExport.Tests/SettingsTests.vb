''' <summary>
''' Checks how ExportSettings persists: a write followed by a load restores fields changed in
''' between, and unknown or missing elements read as defaults. It also checks that the Options
''' dialog saves its edits and shows them when reopened. All tests share the static ExportSettings
''' state and one settings file, so each sets the values it asserts on.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' The defaults test writes its own settings.xml into this folder for LoadSettings to read.
    ''' </summary>
    Private Shared ReadOnly SettingsFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\AirExport"

    <Theory>
    <InlineData(AirExport.ExportSettings.AuthModeEnum.Anonymous)>
    <InlineData(AirExport.ExportSettings.AuthModeEnum.Authenticate)>
    Public Sub WrittenSettingsLoadBackUnchanged(ByVal mode As AirExport.ExportSettings.AuthModeEnum)
        AirExport.ExportSettings.UseFTP = False
        AirExport.ExportSettings.ServerName = "ftp.example"
        AirExport.ExportSettings.PortNumber = "2121"
        AirExport.ExportSettings.AuthMode = mode
        AirExport.ExportSettings.Login = "bob"
        ' The password mixes XML-special characters and both kinds of quote, so the round trip
        ' exercises escaping on write and on read.
        AirExport.ExportSettings.Password = "a<b>&""c'd"
        AirExport.ExportSettings.RootFolder = "/www/photos"
        AirExport.ExportSettings.LocalFolder = "C:\Galleries\"
        AirExport.ExportSettings.ResizeOption = AirExport.ExportSettings.ResizeEnum.Small
        AirExport.ExportSettings.WriteSettings()

        ' These fields are changed after writing, so only the load can bring back the written
        ' values.
        AirExport.ExportSettings.UseFTP = True
        AirExport.ExportSettings.Password = ""
        AirExport.ExportSettings.AuthMode = 1 - mode
        AirExport.ExportSettings.LocalFolder = ""
        AirExport.ExportSettings.ResizeOption = AirExport.ExportSettings.ResizeEnum.Large
        AirExport.ExportSettings.LoadSettings()

        Assert.False(AirExport.ExportSettings.UseFTP)
        Assert.Equal(mode, AirExport.ExportSettings.AuthMode)
        Assert.Equal("a<b>&""c'd", AirExport.ExportSettings.Password)
        Assert.Equal("C:\Galleries\", AirExport.ExportSettings.LocalFolder)
        Assert.Equal(AirExport.ExportSettings.ResizeEnum.Small, AirExport.ExportSettings.ResizeOption)
    End Sub

    <Fact>
    Public Sub UnknownOrMissingValuesReadAsDefaults()
        Directory.CreateDirectory(SettingsFolder)
        ' The file has no UseFTP element and gives an unknown resize name, so these read as the
        ' defaults true and Medium.
        File.WriteAllText(SettingsFolder & "\settings.xml", "<settings><localFolder>/srv/galleries</localFolder><resizeOption>huge</resizeOption></settings>")

        AirExport.ExportSettings.UseFTP = False
        AirExport.ExportSettings.LoadSettings()

        Assert.True(AirExport.ExportSettings.UseFTP)
        ' "/srv/galleries" reads back with a backslash appended, because the folder lacked a
        ' trailing separator.
        Assert.Equal("/srv/galleries\", AirExport.ExportSettings.LocalFolder)
        Assert.Equal(AirExport.ExportSettings.ResizeEnum.Medium, AirExport.ExportSettings.ResizeOption)
    End Sub

    <Fact>
    Public Sub OptionsSavesWhatIsChangedAndShowsItWhenOpenedAgain()
        Using dialog As New AirExport.Options
            dialog.Show()
            dialog.rdoFTP.Checked = True
            dialog.txtServerName.Text = "127.0.0.1"
            dialog.txtPortNumber.Text = "2121"
            dialog.rdoAnonymous.Checked = True
            dialog.txtRootFolder.Text = "/galleries"
            ' Selecting the item by its text "Large" sets the index that OK casts to
            ' ResizeEnum.Large.
            dialog.cboResizeOption.SelectedItem = "Large"
            dialog.btnOK.PerformClick()
        End Using

        AirExport.ExportSettings.LoadSettings()
        Assert.True(AirExport.ExportSettings.UseFTP)
        Assert.Equal("127.0.0.1", AirExport.ExportSettings.ServerName)
        Assert.Equal(AirExport.ExportSettings.AuthModeEnum.Anonymous, AirExport.ExportSettings.AuthMode)
        Assert.Equal(AirExport.ExportSettings.ResizeEnum.Large, AirExport.ExportSettings.ResizeOption)

        Using dialog As New AirExport.Options
            dialog.Show()
            ' Opening the dialog again runs LoadSettings, so the controls must show the values
            ' just saved.
            Assert.Equal({"127.0.0.1", "2121", "/galleries", "Large"}, {dialog.txtServerName.Text, dialog.txtPortNumber.Text, dialog.txtRootFolder.Text, dialog.cboResizeOption.Text})
            Assert.True(dialog.rdoAnonymous.Checked)
        End Using
    End Sub

End Class
