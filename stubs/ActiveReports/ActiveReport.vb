' Stand-in for the reporting engine's report class: it loads the embedded layout, fetches the
' rows, breaks the groups and prints each section as one text line. Nothing is drawn.
Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' Where a page-counting TextBox counts: None within its GrpHead group, All across the report.
    ''' </summary>
    Public Enum SummaryRunning
        None
        All
    End Enum

    Public Class ActiveReport

#Region "メンバ定義"
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        ''' <summary>
        ''' EOF set to True by the FetchData handler ends the report.
        ''' </summary>
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class

        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Document As New Document.Document

        ''' <summary>
        ''' Sections in layout order.
        ''' </summary>
        Private ReadOnly mlstSections As New List(Of Section)

        ''' <summary>
        ''' Page number at which the current GrpHead group started.
        ''' </summary>
        Friend mintGroupFirstPage As Integer
#End Region

#Region "レイアウト読込"
        ''' <summary>
        ''' Reads the XML layout embedded in the assembly of typReport: one element per section
        ''' (kind, Name, group DataField), each holding its controls in order.
        ''' </summary>
        Public Sub LoadLayout(ByVal typReport As Type, ByVal strResourceName As String)
            Dim xmlLayout As XDocument = XDocument.Load(typReport.Assembly.GetManifestResourceStream(strResourceName))
            For Each xmlSection As XElement In xmlLayout.Root.Elements
                Dim objSection As Section = CType(Activator.CreateInstance(Type.GetType("DataDynamics.ActiveReports." & xmlSection.Name.LocalName)), Section)
                objSection.Name = xmlSection.@Name
                objSection.DataField = xmlSection.@DataField
                objSection.mobjReport = Me
                For Each xmlControl As XElement In xmlSection.Elements
                    Dim objControl As ARControl = CType(Activator.CreateInstance(Type.GetType("DataDynamics.ActiveReports." & xmlControl.Name.LocalName)), ARControl)
                    objControl.Name = xmlControl.@Name
                    objControl.Text = xmlControl.@Text
                    objControl.DataField = xmlControl.@DataField
                    objControl.Visible = (xmlControl.@Visible <> "False")
                    If TypeOf objControl Is TextBox Then
                        CType(objControl, TextBox).OutputFormat = xmlControl.@OutputFormat
                        CType(objControl, TextBox).mblnPageCount = (xmlControl.@PageCount = "True")
                    End If
                    objSection.Controls.Add(objControl)
                Next
                mlstSections.Add(objSection)
            Next
        End Sub

        Public ReadOnly Property Sections(ByVal strName As String) As Section
            Get
                Return mlstSections.Find(Function(objSection) objSection.Name = strName)
            End Get
        End Property
#End Region

#Region "印刷"
        ''' <summary>
        ''' Raises DataInitialize, then FetchData until EOF. After each row the groups whose field
        ''' changed are closed (footers innermost first) and opened again (headers outermost first),
        ''' then Detail prints. After the last row every group is closed. Each outermost group
        ''' starts a new page.
        ''' </summary>
        Public Sub Run()
            Dim lstHeaders As List(Of Section) = mlstSections.Where(Function(s) TypeOf s Is GroupHeader).ToList
            Dim lstFooters As List(Of Section) = mlstSections.Where(Function(s) TypeOf s Is GroupFooter).Reverse.ToList
            Dim objDetail As Section = mlstSections.Find(Function(s) TypeOf s Is Detail)
            Dim objGroupValues(lstHeaders.Count - 1) As Object
            Dim blnFirst As Boolean = True
            Dim intBreak As Integer

            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                Dim eArgs As New FetchEventArgs
                RaiseEvent FetchData(Me, eArgs)
                If eArgs.EOF Then Exit Do

                intBreak = 0
                If Not blnFirst Then
                    intBreak = lstHeaders.Count
                    For intLevel As Integer = lstHeaders.Count - 1 To 0 Step -1
                        If Not Equals(Fields(lstHeaders(intLevel).DataField).Value, objGroupValues(intLevel)) Then intBreak = intLevel
                    Next
                    Call subGroupClose(lstFooters, intBreak)
                End If
                For intLevel As Integer = intBreak To lstHeaders.Count - 1
                    objGroupValues(intLevel) = Fields(lstHeaders(intLevel).DataField).Value
                    If intLevel = 0 Then
                        Document.Pages.Add(New List(Of String))
                        mintGroupFirstPage = Document.Pages.Count
                    End If
                    lstHeaders(intLevel).subPrint()
                Next
                objDetail.subPrint()
                blnFirst = False
            Loop
            If Not blnFirst Then Call subGroupClose(lstFooters, 0)
        End Sub

        ''' <summary>
        ''' Prints the footers from the innermost group out to intLevel.
        ''' </summary>
        Private Sub subGroupClose(ByVal lstFooters As List(Of Section), ByVal intLevel As Integer)
            For intFooter As Integer = lstFooters.Count - 1 To intLevel Step -1
                lstFooters(intFooter).subPrint()
            Next
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' The report's fields by name. Adding a name that is already there keeps the one field.
    ''' </summary>
    Public Class FieldCollection
        Private ReadOnly mdicFields As New Dictionary(Of String, Field)

        Public Sub Add(ByVal strName As String)
            If Not mdicFields.ContainsKey(strName) Then mdicFields.Add(strName, New Field)
        End Sub

        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdicFields(strName)
            End Get
        End Property
    End Class

    Public Class Field
        Public Value As Object
    End Class

End Namespace
