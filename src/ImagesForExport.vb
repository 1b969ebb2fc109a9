''' <summary>
''' Shared queue of file paths to export. AddImage creates the list on first use and Reset discards
''' it, so Images is Nothing until a path is added.
''' </summary>
Public Class ImagesForExport
    Private Shared m_Images As ArrayList

    Public Shared ReadOnly Property Images() As ArrayList
        Get
            Return m_Images
        End Get
    End Property

    Public Shared Sub AddImage(ByVal filename As String)
        If m_Images Is Nothing Then
            m_Images = New ArrayList()
        End If

        m_Images.Add(filename)
    End Sub

    Public Shared Sub Reset()
        m_Images = Nothing
    End Sub
End Class
