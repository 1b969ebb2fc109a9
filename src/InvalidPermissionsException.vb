''' <summary>
''' Exception whose Message always reports that the configured destination folder could not be
''' written.
''' </summary>
Public Class InvalidPermissionsException
    Inherits Exception

    Public Overrides ReadOnly Property Message() As String
        Get
            Return "Could not write to the configured destination folder. Check you have permissions to write to this folder."
        End Get
    End Property
End Class
