''' <summary>
''' Drives the Export form on screen to check how it fills the folder name from the gallery name and
''' how it refuses an export that lacks a gallery name or type.
''' </summary>
Public Class ExportFormTests

    <Fact>
    Public Sub LeavingGalleryNameFillsAnEmptyFolderNameOnly()
        Using form As New AirExport.Export
            form.Show()
            form.txtGalleryName.Focus()
            form.txtGalleryName.Text = "My Trip 2010!"
            ' Moving focus away from the gallery name triggers the fill; "My Trip 2010!" becomes
            ' "MyTrip2010", with the spaces and the "!" dropped.
            form.txtFolderName.Focus()
            Assert.Equal("MyTrip2010", form.txtFolderName.Text)

            form.txtFolderName.Text = "kept"
            form.txtGalleryName.Focus()
            form.txtGalleryName.Text = "Other"
            form.txtFolderName.Focus()
            Assert.Equal("kept", form.txtFolderName.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExportMarksAnEmptyGalleryNameOrTypeAndStartsNothing()
        AirExport.ExportSettings.WriteSettings()
        Using form As New AirExport.Export
            form.Show()
            form.btnExport.PerformClick()
            Assert.Equal("You must specify a gallery name.", form.ErrorProvider1.GetError(form.txtGalleryName))

            form.txtGalleryName.Text = "My Trip"
            form.btnExport.PerformClick()
            Assert.Equal("You must specify an export type.", form.ErrorProvider1.GetError(form.cboType))
            ' The panel staying enabled and the status staying "Ready" show that no export began
            ' after the failed checks.
            Assert.True(form.pnlPanel.Enabled)
            Assert.Equal("Ready", form.lblStatus.Text)
        End Using
    End Sub

End Class
