' Stand-in for the reporting engine's sections: a section prints as one text line of its visible
' controls onto the report's current page.
Namespace DataDynamics.ActiveReports

    Public Class Section

#Region "メンバ定義"
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BeforePrint(ByVal sender As Object, ByVal e As EventArgs)

        Public Name As String
        ''' <summary>
        ''' The field a group header breaks on.
        ''' </summary>
        Public DataField As String
        Public Visible As Boolean = True
        Public ReadOnly Controls As New List(Of ARControl)

        Friend mobjReport As ActiveReport
#End Region

#Region "印刷"
        ''' <summary>
        ''' Binds each control to its field, raises Format and BeforePrint, then, where the section
        ''' is visible, adds the texts of its visible controls in layout order as one line.
        ''' </summary>
        Friend Sub subPrint()
            Dim lstTexts As New List(Of String)

            For Each objControl As ARControl In Controls
                If objControl.DataField <> "" Then objControl.subBind(mobjReport.Fields(objControl.DataField).Value)
            Next
            RaiseEvent Format(Me, EventArgs.Empty)
            RaiseEvent BeforePrint(Me, EventArgs.Empty)
            If Not Visible Then Exit Sub

            For Each objControl As ARControl In Controls
                If objControl.Visible AndAlso Not TypeOf objControl Is Line Then lstTexts.Add(objControl.fncPrintText(mobjReport))
            Next
            mobjReport.Document.Pages.Last.Add(String.Join(" ", lstTexts))
        End Sub
#End Region

    End Class

    Public Class GroupHeader
        Inherits Section
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section

        Public BackColor As System.Drawing.Color

        ''' <summary>
        ''' Adds a bookmark to the document, each text once.
        ''' </summary>
        Public Sub AddBookmark(ByVal strBookmark As String)
            If Not mobjReport.Document.Bookmarks.Contains(strBookmark) Then mobjReport.Document.Bookmarks.Add(strBookmark)
        End Sub
    End Class

End Namespace
