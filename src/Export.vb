' Windows Forms front end that collects a gallery name, an output folder name and a viewer type,
' then runs the matching AirBase subclass's DoExport on a worker thread. Progress, completion and
' failure come back as events from m_impl, usually on the worker thread, so every UI change goes
' through the Invoke-marshalling helpers. After ExportComplete, the gallery is either uploaded by
' FTP, which later raises FTPComplete, or copied to a local folder. Both paths end in
' doCompletion, which exits the application. Form load also starts an update check on its own
' thread.
Partial Public Class Export

#Region "Variable Declarations"
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below follow whichever viewer is assigned. A new
    ''' instance is created for each export, and it is cleared after StoppedByException.
    ''' </summary>
    Private WithEvents m_impl As AirBase
#End Region

#Region "Main Button Handlers"
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        ' Clears errors from the previous attempt so that only failures found in this validation
        ' pass are shown.
        Me.ErrorProvider1.Clear()

        'Check whether export settings exist before trying to do an export
        If Not ExportSettings.Exists Then
            MessageBox.Show("You have not yet configured the application for the first time.", "Configuration not complete!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Options.ShowDialog()

        Else

            ' ValidateChildren raises Validating on the child controls, so an empty gallery name
            ' or viewer type sets Cancel, this returns False, and nothing starts.
            If Me.ValidateChildren Then
                Try
                    doTry()
                Catch ex As Exception
                    ' Only exceptions thrown on the UI thread inside doTry land here; failures
                    ' inside the started thread do not propagate to this Try.
                    MessageBox.Show("Sorry, an error has occurred.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.setFormStatus(True)
                End Try
            End If


        End If

    End Sub

    Private Sub doTry()
        If ImagesForExport.Images Is Nothing Then
            MessageBox.Show("There's nothing to export!", "Oops!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else

            ' The bar is reset before the panel is disabled, so a repeated export starts from
            ' zero.
            Me.setProgress(0)
            ' The panel is re-enabled after StoppedByException or an error caught in
            ' btnExport_Click; a normal finish exits the application.
            Me.setFormStatus(False)

            ExportSettings.LoadSettings()
            If ExportSettings.PrepareTemp() Then


                'This part is a bit crude, but works.
                Select Case Me.cboType.SelectedItem
                    Case "AutoViewer"
                        m_impl = New AutoViewer
                    Case "PostcardViewer"
                        m_impl = New PostcardViewer
                    Case "SimpleViewer"
                        m_impl = New SimpleViewer
                    Case "TiltViewer"
                        m_impl = New TiltViewer
                End Select
                ' ExportComplete is attached here rather than through a Handles clause, unlike the
                ' other m_impl events.
                AddHandler m_impl.ExportComplete, AddressOf m_impl_ExportComplete


                'Set up the main export thread
                m_impl.GalleryName = Me.txtGalleryName.Text
                m_impl.FolderName = Me.txtFolderName.Text

                ' The share is 25 when an FTP upload follows and 100 when the export is the only
                ' stage before the local copy.
                If ExportSettings.UseFTP Then
                    m_impl.ExportPercentageAllocation = 25
                Else
                    m_impl.ExportPercentageAllocation = 100
                End If

                Me.setStatus("Exporting..")

                ' The thread is never joined; the form learns the outcome only through m_impl's
                ' events.
                Dim m_thread As New Threading.Thread(AddressOf m_impl.DoExport)
                m_thread.Start()
            Else
                MessageBox.Show("The output folder is currently in use. Do you have it open in Windows Explorer?", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub


    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        Options.ShowDialog()
    End Sub
#End Region

#Region "Validation Routines"

    ''' <summary>
    ''' Leaving the gallery box proposes a folder name derived from it.
    ''' </summary>
    Private Sub txtGalleryName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGalleryName.LostFocus
        Me.setFolderName()
    End Sub
    Private Sub txtGalleryName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGalleryName.Validating
        If String.IsNullOrEmpty(txtGalleryName.Text) Then
            Me.ErrorProvider1.SetError(CType(sender, Control), "You must specify a gallery name.")
            e.Cancel = True
        End If
    End Sub

    Private Sub cboType_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboType.Validating
        If String.IsNullOrEmpty(cboType.SelectedItem) Then
            Me.ErrorProvider1.SetError(CType(sender, Control), "You must specify an export type.")
            e.Cancel = True
        End If
    End Sub

    Private Sub setFolderName()
        ' Runs only when the folder box is empty and a gallery name exists, so a folder name the
        ' user typed is never overwritten.
        If String.IsNullOrEmpty(txtFolderName.Text) And (Not String.IsNullOrEmpty(txtGalleryName.Text)) Then
            Dim valid As String = "1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ-_"
            Dim gout As String
            ' Characters outside ASCII come back from the ASCII decode as '?', which the filter
            ' below drops. For example, "Summer Photos!" becomes "SummerPhotos".
            Dim gin As String = System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Default.GetBytes(txtGalleryName.Text))

            gout = ""

            For Each c As Char In gin.ToCharArray
                If (valid.Contains(c)) Or (valid.ToLower.Contains(c)) Then
                    gout = gout & c
                End If
            Next

            gout = gout.Trim

            txtFolderName.Text = gout

        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first character outside digits, letters, '-' and '_'; an empty folder
    ''' name returns True.
    ''' </summary>
    Private Function validateFolderName() As Boolean

        Dim valid As String = "1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ-_"
        Dim gin As String

        gin = System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Default.GetBytes(txtFolderName.Text))
        For Each c As Char In gin.ToCharArray
            If Not (valid.Contains(c)) And Not (valid.ToLower.Contains(c)) Then
                Return False
            End If
        Next

        Return True

    End Function
#End Region

#Region "Handlers for m_impl"

    ''' <summary>
    ''' Raised from the export thread, so setProgress marshals the value to the UI thread.
    ''' </summary>
    Private Sub m_impl_ExportProgress(ByVal percentage As Integer) Handles m_impl.ExportProgress
        Me.setProgress(percentage)

    End Sub


    ''' <summary>
    ''' Runs on the thread that raised ExportComplete, so DoFTP or CopyToLocalFolder also run there
    ''' rather than on the UI thread.
    ''' </summary>
    Private Sub m_impl_ExportComplete()
        'Publish the finished gallery; a local copy completes here, FTP through FTPComplete
        If ExportSettings.UseFTP Then
            m_impl.DoFTP()
        Else
            m_impl.CopyToLocalFolder()
            Me.doCompletion()
        End If

    End Sub

    Private Sub m_impl_FTPComplete() Handles m_impl.FTPComplete
        'Here, we know there's either no export or FTP is complete
        Me.doCompletion()

    End Sub

    ''' <summary>
    ''' Application.Exit runs only after the user dismisses the message box.
    ''' </summary>
    Private Sub doCompletion()
        Me.setProgress(100)
        MessageBox.Show("All done!", "Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Application.Exit()
    End Sub

    Private Sub m_impl_FTPProgress(ByVal percentage As Integer) Handles m_impl.FTPProgress
        Me.setProgress(percentage)
    End Sub

    ''' <summary>
    ''' Re-enabling the panel lets the user correct the settings and export again with a fresh
    ''' viewer instance.
    ''' </summary>
    Private Sub m_impl_StoppedByException(ByVal message As String) Handles m_impl.StoppedByException
        MessageBox.Show(message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        m_impl = Nothing
        Me.setFormStatus(True)
        Me.setStatus("Login Error")
    End Sub
#End Region

#Region "Thread-Safe GUI Control Updates"


    ''' <summary>
    ''' Each helper checks InvokeRequired; off the UI thread it re-calls itself through a delegate
    ''' with Me.Invoke, which blocks the caller until the UI thread runs it. That second call then
    ''' takes the Else branch.
    ''' </summary>
    Delegate Sub setFormStatusCallback(ByVal enabled As Boolean)
    Private Sub setFormStatus(ByVal enabled As Boolean)

        If Me.pnlPanel.InvokeRequired Then
            Dim d As New setFormStatusCallback(AddressOf setFormStatus)
            Me.Invoke(d, New Object() {enabled})
        Else
            Me.pnlPanel.Enabled = enabled
        End If
    End Sub

    Delegate Sub setProgressCallback(ByVal percentage As Integer)
    Private Sub setProgress(ByVal percentage As Integer)
        If Me.statusStrip.InvokeRequired Then
            Dim d As New setProgressCallback(AddressOf setProgress)
            Me.Invoke(d, New Object() {percentage})
        Else
            ' The value must lie within the progress bar's Minimum to Maximum range, otherwise
            ' ProgressBar throws.
            Me.prgProgress.Value = percentage
        End If
    End Sub

    Delegate Sub setStatusCallback(ByVal status As String)
    Private Sub setStatus(ByVal status As String)
        If Me.statusStrip.InvokeRequired Then
            Dim d As New setStatusCallback(AddressOf setStatus)
            Me.Invoke(d, New Object() {status})
        Else
            Me.lblStatus.Text = status
        End If
    End Sub


#End Region

#Region "Form Handlers"
    Private Sub Export_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The update check runs independently of any export and is not awaited.
        Dim m_updater As New Updater
        Dim updaterThread As New Threading.Thread(AddressOf m_updater.DoUpdate)
        updaterThread.Start()

    End Sub

    Private Sub Export_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus is set in Shown rather than Load because the controls are not yet visible during
        ' Load.
        Me.txtGalleryName.Focus()
    End Sub
#End Region


End Class
