''' <summary>
''' Shows the saved export settings in the dialog and stores the edited values back. Load first
''' calls ExportSettings.LoadSettings so the controls show what the file holds, then copies each
''' setting into its control. OK copies each control back into ExportSettings and then calls
''' WriteSettings to save them. The resize combo box and ResizeEnum share positions, so the setting
''' is used directly as the list index and the index is cast back on OK.
''' </summary>
Public Class Options

#Region "Form Handlers"
    Private Sub Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'show the saved settings
        ExportSettings.LoadSettings()

        ' Both radio buttons are set from the one flag, so exactly one of FTP or local starts
        ' checked.
        Me.rdoFTP.Checked = ExportSettings.UseFTP
        Me.rdoLocal.Checked = Not ExportSettings.UseFTP
        Me.txtServerName.Text = ExportSettings.ServerName
        Me.txtPortNumber.Text = ExportSettings.PortNumber
        ' Each auth radio button is checked only when the saved mode equals its own enum value.
        Me.rdoAnonymous.Checked = (ExportSettings.AuthMode = ExportSettings.AuthModeEnum.Anonymous)
        Me.rdoAuthenticate.Checked = (ExportSettings.AuthMode = ExportSettings.AuthModeEnum.Authenticate)
        Me.txtLogin.Text = ExportSettings.Login
        Me.txtPassword.Text = ExportSettings.Password
        Me.txtRootFolder.Text = ExportSettings.RootFolder
        Me.txtLocalFolder.Text = ExportSettings.LocalFolder
        ' The items follow ResizeEnum's order from Original to Large.
        Me.cboResizeOption.SelectedIndex = ExportSettings.ResizeOption

    End Sub
#End Region

#Region "Main Button Handlers"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ExportSettings.UseFTP = Me.rdoFTP.Checked
        ExportSettings.ServerName = Me.txtServerName.Text
        ExportSettings.PortNumber = Me.txtPortNumber.Text
        ' Any state other than Anonymous checked is saved as Authenticate, including neither
        ' button being checked.
        If Me.rdoAnonymous.Checked Then
            ExportSettings.AuthMode = ExportSettings.AuthModeEnum.Anonymous
        Else
            ExportSettings.AuthMode = ExportSettings.AuthModeEnum.Authenticate
        End If
        ExportSettings.Login = Me.txtLogin.Text
        ExportSettings.Password = Me.txtPassword.Text
        ExportSettings.RootFolder = Me.txtRootFolder.Text
        ExportSettings.LocalFolder = Me.txtLocalFolder.Text
        ExportSettings.ResizeOption = CType(Me.cboResizeOption.SelectedIndex, ExportSettings.ResizeEnum)

        ' Settings are written only after every field has been copied, so the saved file reflects
        ' the whole form at once.
        ExportSettings.WriteSettings()

    End Sub
#End Region

End Class
