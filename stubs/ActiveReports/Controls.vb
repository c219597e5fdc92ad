' Stand-in for the reporting engine's controls: they hold their text and settings; nothing is drawn.
Namespace DataDynamics.ActiveReports

    Public Class ARControl
        Public Name As String
        Public Text As String
        ''' <summary>
        ''' The field whose value the control takes when its section prints.
        ''' </summary>
        Public DataField As String
        Public Visible As Boolean
        Public Left As Single

        Friend Overridable Sub subBind(ByVal objValue As Object)
            Text = Convert.ToString(objValue)
        End Sub

        Friend Overridable Function fncPrintText(ByVal objReport As ActiveReport) As String
            Return Text
        End Function
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl

        ''' <summary>
        ''' The value shown, through OutputFormat where one is set.
        ''' </summary>
        Public Value As Object
        Public OutputFormat As String
        Public SummaryRunning As SummaryRunning

        ''' <summary>
        ''' True for a TextBox that shows the page number.
        ''' </summary>
        Friend mblnPageCount As Boolean

        Friend Overrides Sub subBind(ByVal objValue As Object)
            Value = objValue
        End Sub

        Friend Overrides Function fncPrintText(ByVal objReport As ActiveReport) As String
            If mblnPageCount Then
                Value = objReport.Document.Pages.Count
                If SummaryRunning <> SummaryRunning.All Then Value = Value - objReport.mintGroupFirstPage + 1
            End If
            If OutputFormat <> "" Then
                Text = Microsoft.VisualBasic.Format(Value, OutputFormat)
            Else
                Text = Convert.ToString(Value)
            End If
            Return Text
        End Function
    End Class

End Namespace
