' Stand-in for the reporting engine's document: the printed pages as text lines, and the bookmarks.
Namespace DataDynamics.ActiveReports.Document

    Public Class Document
        ''' <summary>
        ''' One list of text lines per page.
        ''' </summary>
        Public ReadOnly Pages As New List(Of List(Of String))
        Public ReadOnly Bookmarks As New List(Of String)
    End Class

End Namespace
