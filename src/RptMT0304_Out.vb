' Builds an ActiveReports listing of the rows in gDBTableM, one detail line per row, grouped into
' an outer header/footer pair and an inner header/footer pair per slip. DataInitialize loads the
' search conditions, header captions and option-driven visibility, and declares the unbound
' fields. FetchData then copies one row into those fields and resolves names from the store,
' supplier, department and product lookups. Detail_BeforePrint reads the slip totals from
' gDBTableT. The two group footers print those totals and their running sums. The events share the
' row cursor, the current row and the sum fields, so they rely on the engine's fixed call order.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports System.Data.OracleClient

Public Class RptMT0304_Out
    Inherits ActiveReport

#Region "メンバ定義"
    ''' <summary>
    ''' Index of the next gDBTableM row that FetchData will read. It starts at 0 and is only ever
    ''' increased, so a report instance can be run through its data once.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Line number within the current slip. Detail_Format shades the even lines.
    ''' </summary>
    Private mintDenpGyo As Integer = 1
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' The row count is read when the object is created, not when the report runs. gDBTableM must
    ''' therefore already hold its final rows before the constructor is called; rows added later are
    ''' never fetched.
    ''' </summary>
    Private mintDitailMax As Integer = gDBTableM.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    Private mintSeq As Integer
    Private mintTenpo As Integer
    Private mintInitFlag As Integer

    ''' <summary>
    ''' Slip totals taken whole from the matching gDBTableT row in Detail_BeforePrint, not added up
    ''' line by line. The slip footer prints them and adds them into the mdecSUM_T_* sums.
    ''' </summary>
    Private mdecSUM_D_KOSU As Decimal
    Private mdecSUM_D_DKEIN As Decimal
    Private mdecSUM_D_UKEIN As Decimal

    ''' <summary>
    ''' Running sums across slips. GrpHead_Format resets them, GrpFDENP_Format adds to them, and
    ''' GroupFooter1_Format prints them.
    ''' </summary>
    Private mdecSUM_T_KOSU As Decimal
    Private mdecSUM_T_DKEIN As Decimal
    Private mdecSUM_T_UKEIN As Decimal

    ''' <summary>
    ''' The gDBTableM row most recently read by FetchData. Detail_BeforePrint reads it again to
    ''' build the key into gDBTableT, so it must still point at the row being printed.
    ''' </summary>
    Private Row_M As System.Data.DataRow

    ''' <summary>
    ''' Eight-part key (indexes 0 to 7) passed to gDBTableT.Rows.Find. DataRowCollection.Find needs
    ''' as many values as the table's primary key has columns, in the same order, so this array and
    ''' that key must stay aligned.
    ''' </summary>
    Private objKeyValueT(7) As Object

#End Region

#Region "レポート定義"
    ''' <summary>
    ''' レポート定義
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents GrpHead As GroupHeader
    ''' <summary>
    ''' Sections are declared WithEvents so the Handles clauses below attach to the section objects
    ''' that InitializeReport takes from the loaded layout; the handlers fire only after those
    ''' assignments have run.
    ''' </summary>
    Private WithEvents GrpHDENP As GroupHeader
    Private WithEvents Detail As Detail
    Private WithEvents GrpFDENP As GroupFooter
    Private WithEvents GroupFooter1 As GroupFooter


    ''' <summary>
    ''' Every control field below is filled in InitializeReport by its position in its section's
    ''' Controls collection, not by its name.
    ''' </summary>
    Private txtHead As TextBox
    Private lblDATE As Label
    Private Label1 As Label
    Private Label3 As Label
    Private Label4 As Label
    Private txtPGMID As TextBox
    Private txtVer As TextBox
    Private txtSEQ As TextBox
    Private txtPage As TextBox
    Private txtTotalPage As TextBox
    Private Label5 As Label
    Private Label6 As Label
    Private Line1 As Line
    Private Label19 As Label
    Private lblTENPOCD As Label
    Private lblTENPONM As Label
    Private lblH1 As Label
    Private lblH2 As Label
    Private lblH3 As Label
    Private lblH4 As Label
    Private lblH5 As Label
    Private lblH6 As Label
    Private lblH7 As Label
    Private lblH8 As Label
    Private lblH9 As Label
    Private lblH10 As Label
    Private lblH11 As Label
    Private lblH12 As Label
    Private lblH13 As Label
    Private lblH14 As Label
    Private lblH15 As Label
    Private lblH16 As Label
    Private lblH17 As Label
    Private lblH18 As Label
    Private lblH19 As Label
    Private lblH20 As Label
    Private lblH21 As Label
    Private lblH23 As Label
    Private lblH24 As Label
    Private lblH25 As Label
    Private lblH26 As Label
    Private lblH27 As Label
    Private lblH28 As Label
    Private lblH29 As Label
    Private lblH30 As Label
    Private lbl1 As Label
    Private lbl2 As Label
    Private lbl3 As Label
    Private lbl4 As Label
    Private lbl5 As Label
    Private lbl6 As Label
    Private lbl1Kara As Label
    Private lbl2Kara As Label
    Private lbl4Kara As Label
    Private lbl3Kara As Label
    Private lbl1From As Label
    Private lbl1To As Label
    Private lbl2From As Label
    Private lbl2To As Label
    Private lbl3From As Label
    Private lbl4From As Label
    Private lbl3To As Label
    Private lbl4To As Label
    Private lbl5Kara As Label
    Private lbl6Kara As Label
    Private lbl5From As Label
    Private lbl6From As Label
    Private lbl5To As Label
    Private lbl6To As Label
    Private lbl7 As Label
    Private lbl8 As Label
    Private lbl7Kara As Label
    Private lbl8Kara As Label
    Private lbl7From As Label
    Private lbl8From As Label
    Private lbl7To As Label
    Private lbl8To As Label
    Private lbl9 As Label
    Private lbl10 As Label
    Private lbl9Kara As Label
    Private lbl9From As Label
    Private lbl10From As Label
    Private lbl9To As Label
    Private lbl10To As Label
    Private lbl10Kara As Label
    Private LineHead As Line
    Private lbl12 As Label
    Private lbl11 As Label
    Private lblH37 As Label
    Private lblH38 As Label
    Private lblH22 As Label
    Private lblS_DATE As Label
    Private lblDDATE As Label
    Private lblKOSTIME As Label
    Private lblKUBNNM1 As Label
    Private lblKUBNNM2 As Label
    Private lblDENP As Label
    Private lblSIIRE As Label
    Private lblSIIRENM As Label
    Private lblCYOUAI As Label
    Private lblCYOUAINM As Label
    Private lblSEQ As Label
    Private lblGYO As Label
    Private lblTANTO As Label
    Private lblMAKER As Label
    Private lblJAN As Label
    Private lblBUMON As Label
    Private lblSYOHNNM As Label
    Private lblKOSU As Label
    Private lblDKINN As Label
    Private lblDKEIN As Label
    Private lblUKINN As Label
    Private lblUKEIN As Label
    Private lblZEI As Label
    Private lblMT0304_SEQ As Label
    Private lblTENPO As Label
    Private lblBUMONNM As Label
    Private lblERR As Label
    Private lblSORI As Label
    ''' <summary>
    ''' The four sum boxes are TextBoxes so the footers can set Value to a Decimal and let
    ''' OutputFormat do the formatting. DataInitialize switches the count boxes to two decimals when
    ''' needed.
    ''' </summary>
    Private lblSUM_D_KOSU As TextBox
    Private Label33 As Label
    Private lblSUM_D_DKEIN As TextBox
    Private lblSUM_D_UKEIN As TextBox
    Private Line As Line
    Private lblH41 As Label
    Private lblH42 As Label
    Private lblUNNSOU As Label
    Private lblGNEBI As Label
    Private lblH43 As Label
    Private lblGtotal As Label
    Private Label As Label
    Private lblSUM_T_KOSU As TextBox
    Private Label2 As Label
    Private lblSUM_T_DKEIN As TextBox
    Private lblSUM_T_UKEIN As TextBox
    Private Line2 As Line

#End Region


#Region "レポート作成"
    ''' <summary>
    ''' レポート作成
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The layout and control references must exist before any report event runs, because
        ' DataInitialize and the format handlers write straight to these controls.
        InitializeReport()
        mintGyo = 0
    End Sub

#Region "ActiveReport エディタ"
    Public Sub InitializeReport()
        ' Loads the layout from the embedded resource with this name, so the .rpx must be compiled
        ' into the assembly under exactly that resource name.
        Me.LoadLayout(Me.GetType(), "MT0304.RptMT0304_Out.rpx")
        ' Sections are looked up by their names in the layout. A renamed section returns Nothing
        ' here, and the handlers that touch its controls then fail.
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHDENP = CType(Me.Sections("GrpHDENP"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFDENP = CType(Me.Sections("GrpFDENP"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)

        ' Controls are bound by index, so these positions must match the order of the controls in
        ' each section of the .rpx. Adding, removing or reordering a control in the designer
        ' shifts the indexes. The CType then either throws on a type mismatch or silently binds
        ' the wrong control.
        Me.txtHead = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH26 = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblH27 = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblH28 = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblH29 = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblH30 = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(84), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(85), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(86), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(87), DataDynamics.ActiveReports.Label)
        Me.lblH37 = CType(Me.GrpHead.Controls(88), DataDynamics.ActiveReports.Label)
        Me.lblH38 = CType(Me.GrpHead.Controls(89), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHead.Controls(90), DataDynamics.ActiveReports.Label)
        ' The slip header section holds eleven controls (indexes 0 to 10), which show the per-slip
        ' fields filled by FetchData.
        Me.lblS_DATE = CType(Me.GrpHDENP.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblDDATE = CType(Me.GrpHDENP.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblKOSTIME = CType(Me.GrpHDENP.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblKUBNNM1 = CType(Me.GrpHDENP.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblKUBNNM2 = CType(Me.GrpHDENP.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblDENP = CType(Me.GrpHDENP.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblSIIRE = CType(Me.GrpHDENP.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblSIIRENM = CType(Me.GrpHDENP.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblCYOUAI = CType(Me.GrpHDENP.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblCYOUAINM = CType(Me.GrpHDENP.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblSEQ = CType(Me.GrpHDENP.Controls(10), DataDynamics.ActiveReports.Label)
        ' Detail controls 0 to 16 show the per-row fields. Detail_Format reads lblTENPO, lblS_DATE
        ' and other label texts to build the bookmark.
        Me.lblGYO = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblTANTO = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblMAKER = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblJAN = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblBUMON = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblSYOHNNM = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblKOSU = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblDKINN = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblDKEIN = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblUKINN = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblUKEIN = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblZEI = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblMT0304_SEQ = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblTENPO = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblBUMONNM = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblERR = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblSORI = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Label)
        ' Slip footer controls: the three slip sum boxes, plus labels for freight, discount and
        ' the slip grand total.
        Me.lblSUM_D_KOSU = CType(Me.GrpFDENP.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label33 = CType(Me.GrpFDENP.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblSUM_D_DKEIN = CType(Me.GrpFDENP.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.lblSUM_D_UKEIN = CType(Me.GrpFDENP.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.Line = CType(Me.GrpFDENP.Controls(4), DataDynamics.ActiveReports.Line)
        Me.lblH41 = CType(Me.GrpFDENP.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH42 = CType(Me.GrpFDENP.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblUNNSOU = CType(Me.GrpFDENP.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblGNEBI = CType(Me.GrpFDENP.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH43 = CType(Me.GrpFDENP.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblGtotal = CType(Me.GrpFDENP.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label = CType(Me.GrpFDENP.Controls(11), DataDynamics.ActiveReports.Label)
        ' Outer footer controls: the three running-sum boxes filled by GroupFooter1_Format.
        Me.lblSUM_T_KOSU = CType(Me.GroupFooter1.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label2 = CType(Me.GroupFooter1.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblSUM_T_DKEIN = CType(Me.GroupFooter1.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.lblSUM_T_UKEIN = CType(Me.GroupFooter1.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.GroupFooter1.Controls(4), DataDynamics.ActiveReports.Line)
    End Sub

#End Region

#Region "レポート初期設定"
    ''' <summary>
    ''' レポートが初期化された時に発生します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RptMt0304_Out_DataInitialize( _
                        ByVal sender As Object, ByVal e As System.EventArgs _
                        ) Handles Me.DataInitialize

        ' When the total-page option is 1, the page counter is hidden and Label6 is moved.
        ' txtTotalPage is set to a running summary over the whole report, so it shows the report's
        ' page count.
        If gintIniTotalPage = 1 Then

            Label6.Left = 9.66
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If
        ' The counterpart columns (captions lblH37/lblH38 and the code and name labels) stay
        ' hidden unless the option is 1.
        If gintIniCYOUAI = 1 Then
            lblH37.Visible = True
            lblH38.Visible = True
            lblCYOUAI.Visible = True
            lblCYOUAINM.Visible = True
        End If

        '項目設定
        Call sub検索条件設定処理()

        'ヘッダー項目設定処理
        Call subヘッダー項目設定処理()

        ' The slip footer is always shown. When the cost-display option is 0, every cost-related
        ' caption, detail value and sum box is hidden, while the data is still fetched and summed.
        Me.GrpFDENP.Visible = True
        If gintIni下代表示 = 0 Then
            lblH17.Visible = False
            lblH18.Visible = False
            lblDKINN.Visible = False
            lblDKEIN.Visible = False
            lblSUM_D_DKEIN.Visible = False
            lblSUM_T_DKEIN.Visible = False
        End If

        'フィールド名設定
        Fields.Add("PGMID")
        ' Unbound fields must be added before any value is assigned to them. Controls in the
        ' layout read these fields by name, so a name here must match the field name used in the
        ' .rpx.
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("TITLE")
        Fields.Add("MT0304_SEQ")
        Fields.Add("TENPO")
        Fields.Add("TENPOCD")
        Fields.Add("TENPONM")
        Fields.Add("S_DATE")
        Fields.Add("DDATE")
        Fields.Add("KOSTIME")
        Fields.Add("KUBNNM1")
        Fields.Add("KUBNNM2")
        Fields.Add("DENP")
        Fields.Add("SIIRE")
        Fields.Add("SIIRENM")
        Fields.Add("CYOUAI")
        Fields.Add("CYOUAINM")
        Fields.Add("GYO")
        Fields.Add("TANTO")
        Fields.Add("MAKER")
        Fields.Add("BUMON")
        Fields.Add("JAN")
        Fields.Add("BUMONNM")
        Fields.Add("SYOHNNM")
        Fields.Add("KOSU")
        Fields.Add("DKINN")
        Fields.Add("DKEIN")
        Fields.Add("UKINN")
        Fields.Add("UKEIN")
        Fields.Add("ZEI")
        Fields.Add("ERR")
        Fields.Add("SEQ")
        Fields.Add("SORI")
        Fields.Add("UNNSOU")
        Fields.Add("GNEBI")
        Fields.Add("GTOTAL")

        ' mintDenpGyo restarts at 0, but GrpHDENP_Format sets it to 1 before the first detail line
        ' prints.
        mintDenpGyo = 0
        ' Counters and flags start fresh for each run, because DataInitialize fires once, before
        ' the first FetchData.
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        ' Values that stay the same for the whole run are set once here. FetchData assigns the
        ' per-row fields on each call.
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' The print sequence number is shown with no leading zeros and at least one digit; for
        ' example, 42 prints as "42".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        ' Slot 0 of the progress display receives the total row count. FetchData updates slot 1
        ' with the number of rows read so far.
        gcntFP.mcntFPintPbar(0) = mintDitailMax
        ' When the configured number of decimal places for quantities is above 0, both quantity
        ' sum boxes show two decimals. This matches how FetchData formats KOSU on each line.
        If 0 < gint数量少数桁 Then
            lblSUM_D_KOSU.OutputFormat = "#,###,##0.00"
            lblSUM_T_KOSU.OutputFormat = "#,###,##0.00"
        End If
    End Sub

#End Region

#Region "明細データの取得"
    ''
    ''明細データ取得処理
    ''
    Private Sub RptMt0304_Out_FetchData( _
                ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs _
                ) Handles Me.FetchData

        ' The three one-element key arrays are reused for each lookup. objFindKey2 serves both the
        ' supplier and the counterpart lookup, since both search gdtbSiire.
        Dim blnFind As Boolean
        Dim objFindKey1(0) As Object
        Dim objFindKey2(0) As Object
        Dim objFindKey3(0) As Object
        Dim Row As System.Data.DataRow

        ' Once mintI passes the last index, EOF ends the data. With an empty gDBTableM
        ' (mintDitailMax 0), the test 0 > -1 stops on the first call, so no detail line prints.
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' The row is kept in the field rather than a local so Detail_BeforePrint can read its key
        ' columns.
        Row_M = gDBTableM.Rows(mintI)

            ' DELDATE equal to 99999999 marks the line with an error text. Any other value clears
            ' it, so the mark does not carry over from the previous row.
            If CInt(Row_M.Item("DELDATE")) = 99999999 Then
                Fields("ERR").Value = "エラー"
            Else
                Fields("ERR").Value = ""
            End If

            ' TENPO and TENPOCD receive the same formatted store number, for example 12 printed as
            ' "12", so two controls can show it.
            Fields("TITLE").Value = gHeaderTitle
            Fields("MT0304_SEQ").Value = Row_M("SEQ")
            Fields("TENPO").Value = Format(Row_M("TENPO"), "####0")
            Fields("TENPOCD").Value = Format(Row_M("TENPO"), "####0")
            ' Finds the store row by primary key in gdtbTenpo. The table must have a single-column
            ' primary key, or Find throws.
            objFindKey1(0) = CInt(Row_M("TENPO"))
            Row = gdtbTenpo.Rows.Find(objFindKey1)

            ' When the store is not found, the name comes from message 87. If that message cannot
            ' be read either, TENPONM keeps the previous row's value. The supplier, counterpart,
            ' department and product lookups below follow the same pattern.
            If Row Is Nothing Then
                If gobjCommDB.FncGET_MSG(87, 87) = True Then
                    Fields("TENPONM").Value = gobjCommDB.mstrMsg_1
                End If
            Else
                Fields("TENPONM").Value = Row("NM")
            End If

            ' Numeric date and time columns are laid out with separators by digit masks: eight
            ' digits for the two dates and six for the time of day.
            Fields("S_DATE").Value = Format(Row_M("S_DATE"), "0000/00/00")
            Fields("DDATE").Value = Format(Row_M("DDATE"), "0000/00/00")
            Fields("KOSTIME").Value = Format(Row_M("KOSTIME"), "00:00:00")
            ' KUBN values 1, 2 and 3 map to the three slip types; any other value prints blank.
            Select Case CInt(Row_M("KUBN"))
                Case 1
                    Fields("KUBNNM1").Value = "仕入"
                Case 2
                    Fields("KUBNNM1").Value = "返品"
                Case 3
                    Fields("KUBNNM1").Value = "値引"
                Case Else
                    Fields("KUBNNM1").Value = ""
            End Select
            ' Only ITAK equal to 1 prints the second type text; anything else clears it.
            If CInt(Row_M("ITAK")) = 1 Then
                Fields("KUBNNM2").Value = "委託"
            Else
                Fields("KUBNNM2").Value = ""
            End If
            Fields("DENP").Value = Format(Row_M("DENP"), "#######0")
            Fields("SIIRE").Value = Format(Row_M("SIIRE"), "#####0")
            ' Supplier name lookup in gdtbSiire by supplier number.
            objFindKey2(0) = CInt(Row_M("SIIRE"))
            Row = gdtbSiire.Rows.Find(objFindKey2)
            If Row Is Nothing Then
                If gobjCommDB.FncGET_MSG(87, 87) = True Then
                    Fields("SIIRENM").Value = gobjCommDB.mstrMsg_1
                End If
            Else
                Fields("SIIRENM").Value = Row("NM")
            End If
            Fields("CYOUAI").Value = Format(Row_M("CYOUAI"), "#####0")
            ' The counterpart code is also resolved against gdtbSiire, so it must be a key of the
            ' supplier table.
            objFindKey2(0) = CInt(Row_M("CYOUAI"))
            Row = gdtbSiire.Rows.Find(objFindKey2)
            If Row Is Nothing Then
                If gobjCommDB.FncGET_MSG(87, 87) = True Then
                    Fields("CYOUAINM").Value = gobjCommDB.mstrMsg_1
                End If
            Else
                Fields("CYOUAINM").Value = Row("NM")
            End If
            ' SEQ and GYO print without padding; for example, 7 prints as "7".
            Fields("SEQ").Value = Format(Row_M("SEQ"), "##0")
            Fields("GYO").Value = Format(Row_M("GYO"), "##0")
            Fields("TANTO").Value = Format(Row_M("TANTO"), "####0")
            Fields("MAKER").Value = Format(Row_M("MAKER"), "#########")
            Fields("BUMON").Value = Format(Row_M("BUMON"), "###0")
            ' Department name lookup in gdtbBumon, keyed by BUMON.
            objFindKey3(0) = CInt(Row_M("BUMON"))
            Row = gdtbBumon.Rows.Find(objFindKey3)
            If Row Is Nothing Then
                If gobjCommDB.FncGET_MSG(87, 87) = True Then
                    Fields("BUMONNM").Value = gobjCommDB.mstrMsg_1
                End If
            Else
                Fields("BUMONNM").Value = Row("NM")
            End If
            Fields("JAN").Value = Format(Row_M("JAN"), "#############")
            ' Product lookup works through the shared gobjSyohn object. Its request array is
            ' replaced by a fresh one-element array, the company, store and code are filled in at
            ' index 0, and fnc商品_get is expected to write the name back into that same element.
            gobjSyohn.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}
            With gobjSyohn
                Dim intINDEX1 As Integer = 0
                ' A JAN of 0 means the row has no product, so no lookup is made and the name is
                ' blank.
                If CLng(Row_M("JAN")) = 0 Then
                    Fields("SYOHNNM").Value = ""
                Else
                    .mudtSYOHN(intINDEX1).mintKAISYA = gintIni会社
                    .mudtSYOHN(intINDEX1).mintTENPO = CInt(Row_M("TENPO"))
                    .mudtSYOHN(intINDEX1).mlngCD = CLng(Row_M("JAN"))
                    ' On success, the name comes from element 0; on failure, the fallback message
                    ' is used as in the other lookups.
                    blnFind = gobjSyohn.fnc商品_get()
                    If blnFind = True Then
                        Fields("SYOHNNM").Value = .mudtSYOHN(intINDEX1).mstrNM
                    Else
                        With gobjCommDB
                            If .FncGET_MSG(87, 87) = True Then
                                Fields("SYOHNNM").Value = .mstrMsg_1
                            End If
                        End With
                    End If
                End If
            End With

            ' Line quantities follow the same decimal-place option as the sum boxes in
            ' DataInitialize; for example, 3.5 prints as "3.50" with decimals and as "4" without
            ' them, since Format rounds.
            If 0 < gint数量少数桁 Then
                Fields("KOSU").Value = Format(Row_M("KOSU"), "###,##0.00")
            Else
                Fields("KOSU").Value = Format(Row_M("KOSU"), "###,##0")
            End If

            ' Unit cost keeps two decimals. The cost amount, unit price and price amount print as
            ' whole numbers with thousands separators.
            Fields("DKINN").Value = Format(Row_M("DKINN"), "###,##0.00")
            Fields("DKEIN").Value = Format(Row_M("DKEIN"), "###,##0")
            Fields("UKINN").Value = Format(Row_M("UKINN"), "###,##0")
            Fields("UKEIN").Value = Format(Row_M("UKEIN"), "###,##0")
            ' TAXKUBN 0, 1 and 2 pick the tax text. Any other value leaves ZEI as it was for the
            ' previous row.
            If CInt(Row_M("TAXKUBN")) = 0 Then
                Fields("ZEI").Value = "外"
            ElseIf CInt(Row_M("TAXKUBN")) = 1 Then
                Fields("ZEI").Value = "内"
            ElseIf CInt(Row_M("TAXKUBN")) = 2 Then
                Fields("ZEI").Value = "非"
            End If
            '粗利率
            Dim decSORI As Decimal
            Dim decUKINN As Decimal
            ' The margin rate is (unit price minus unit cost) divided by unit price. For example,
            ' UKINN 200 and DKINN 150 give 50 / 200 = 0.25, which the % format prints as "25.00%".
            decSORI = CDec(Row_M("UKINN")) - CDec(Row_M("DKINN"))
            decUKINN = CDec(Row_M("UKINN"))
            ' The rate is only computed for a positive price and a margin that is not negative.
            ' This also prevents division by zero. A zero price, or a cost above the price, prints
            ' "??????".
            If decUKINN > 0 And decSORI >= 0 Then
                Fields("SORI").Value = Format(decSORI / decUKINN, "#,##0.00%")
            Else
                Fields("SORI").Value = "??????"
            End If


            ' The cursor and the progress display advance only after the row's fields are filled.
            ' The next FetchData call then reads the following row.
            mintI += 1
            gcntFP.mcntFPintPbar(1) = mintI
            gcntFP.cntsubFP_Disp(6)
            ' EOF False tells the engine that the fields now hold a record to print.
            eArgs.EOF = False
    End Sub
#End Region

    Private Sub Detail_BeforePrint( _
                            ByVal sender As Object, ByVal e As System.EventArgs _
                            ) Handles Detail.BeforePrint
        Dim Row As System.Data.DataRow
        ' The key is built from the company setting plus seven columns of the current row, in the
        ' order of gDBTableT's primary key.
        objKeyValueT(0) = gintIni会社
        objKeyValueT(1) = Row_M("S_DATE")
        objKeyValueT(2) = Row_M("TENPO")
        objKeyValueT(3) = Row_M("KUBN")
        objKeyValueT(4) = Row_M("SIIRE")
        objKeyValueT(5) = Row_M("SEQ")
        objKeyValueT(6) = Row_M("DDATE")
        objKeyValueT(7) = Row_M("DENP")
        ' Find returns Nothing when no total row exists for this slip. The sums and the freight,
        ' discount and total fields then keep their values from the previous slip.
        Row = gDBTableT.Rows.Find(objKeyValueT)
        If Not (Row Is Nothing) Then

            ' The slip totals are taken as given, so every line of a slip sets the same values and
            ' the footer prints them once.
            mdecSUM_D_KOSU = CDec(Row("TKOSU"))
            mdecSUM_D_DKEIN = CDec(Row("TDKEIN"))
            mdecSUM_D_UKEIN = CDec(Row("TUKEIN"))
            Fields("UNNSOU").Value = Format(Row("SORYO"), "###,##0")
            Fields("GNEBI").Value = Format(Row("NEBIKI"), "###,##0")
            ' The slip grand total is cost amount plus freight minus discount; for example, 10000
            ' + 500 - 200 = 10300, printed as "10,300".
            Fields("GTOTAL").Value = Format(CDec(Row("TDKEIN")) + CDec(Row("SORYO")) - CDec(Row("NEBIKI")), "###,##0")


        End If


    End Sub

    Private Sub Detail_Format( _
                ByVal sender As Object, ByVal e As System.EventArgs _
                ) Handles Detail.Format

        ' Each detail line adds a bookmark path built from the texts its labels show: store,
        ' processing date, slip date, the two type texts and slip number. The "\" separators give
        ' the tree its levels, so lines with the same texts appear under the same nodes.
        Detail.AddBookmark("(店舗：" & lblTENPO.Text & ")" & lblTENPONM.Text & "\" & _
                                    "(処理日：" & lblS_DATE.Text & ")\" & _
                                    "(伝票日付：" & lblDDATE.Text & ")\" & _
                                    "(区分１：" & lblKUBNNM1.Text & ")" & _
                                    "(区分２：" & lblKUBNNM2.Text & ")\" & _
                                    "(伝票番号：" & lblDENP.Text & ")" _
                                    )

        ' Alternate shading within a slip. Since mintDenpGyo is reset to 1 for each slip, its first
        ' line is always white.
        If mintDenpGyo Mod 2 = 0 Then
            Detail.BackColor = Color.WhiteSmoke
        Else
            Detail.BackColor = Color.White
        End If
        ' The increment follows the colour choice, so the next line gets the opposite shading.
        mintDenpGyo = mintDenpGyo + 1


    End Sub

    'ヘッダー項目設定
    Private Sub subヘッダー項目設定処理()

        ' Only entry 1 of the header caption table is read; the report uses a single caption set.
        Dim i1 As Integer = 1

        lblH1.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm1
        lblH2.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm2
        lblH3.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm3
        lblH4.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm4
        lblH5.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm5
        lblH6.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm6
        lblH7.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm7
        lblH8.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm8
        lblH9.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm9
        lblH10.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm10
        lblH11.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm11
        lblH12.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm12
        lblH13.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm13
        lblH14.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm14
        lblH15.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm15
        lblH16.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm16
        lblH17.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm17
        lblH18.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm18
        lblH19.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm19
        lblH20.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm20
        lblH21.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm21
        ' Captions 22 to 24 go to lblH37, lblH38 and lblH22, not to labels with matching numbers.
        ' DataInitialize runs this after the search-condition setup.
        lblH37.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm22
        lblH38.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm23
        lblH22.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm24
        ' In Visual Basic, comparing a string with = Nothing is also true for an empty string. So
        ' captions 25 to 27 replace the layout's own text only when they hold some characters.
        If gudt帳票ヘッダー項目Data(i1).mstrHeaderNm25 = Nothing Then
        Else
            lblH41.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm25
        End If

        If gudt帳票ヘッダー項目Data(i1).mstrHeaderNm26 = Nothing Then
        Else
            lblH42.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm26
        End If

        If gudt帳票ヘッダー項目Data(i1).mstrHeaderNm27 = Nothing Then
        Else
            lblH43.Text = gudt帳票ヘッダー項目Data(i1).mstrHeaderNm27
        End If

    End Sub
    '検索条件設定
    Private Sub sub検索条件設定処理()

        Dim i1 As Integer

        ' All 30 entries of gudt項目Data are scanned. Only entries whose mintIndex is an odd number
        ' from 1 to 19 are drawn; any other index is skipped.
        For i1 = 1 To 30

            ' mintIndex n fills slot (n + 1) / 2 of the ten condition slots; for example,
            ' mintIndex 5 fills lbl3, lbl3From, lbl3Kara and lbl3To.
            Select Case gudt項目Data(i1).mintIndex

                Case 1
                    ' mintKey points to a second entry of gudt項目Data. That entry's flag decides
                    ' whether the condition shows at all, and its name becomes the caption. The
                    ' same key also picks the from/to values from gPara基本.
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        ' The range mark and the upper value appear only when the keyed entry's
                        ' to-flag is 1; otherwise only the lower value shows.
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl1Kara.Visible = True
                            lbl1To.Visible = True

                            ' Key 1 is laid out as an eight-digit date and key 2 as a four-digit
                            ' time of day. Other keys assign the Long directly to Text and rely on
                            ' implicit conversion.
                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl1To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl1To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl1To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl1.Visible = True
                        lbl1From.Visible = True
                        ' Any "*" in the condition name is printed as a space.
                        lbl1.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl1From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl1From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl1From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If

                ' Slots 2 to 10 repeat the slot 1 logic with their own labels; only the label set
                ' differs between the cases.
                Case 3
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl2Kara.Visible = True
                            lbl2To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl2To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl2To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl2To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl2.Visible = True
                        lbl2From.Visible = True
                        lbl2.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl2From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl2From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl2From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If
                Case 5
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl3Kara.Visible = True
                            lbl3To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl3To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl3To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl3To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl3.Visible = True
                        lbl3From.Visible = True
                        lbl3.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl3From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl3From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl3From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If
                Case 7
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl4Kara.Visible = True
                            lbl4To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl4To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl4To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl4To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl4.Visible = True
                        lbl4From.Visible = True
                        lbl4.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl4From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl4From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl4From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If
                Case 9
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl5Kara.Visible = True
                            lbl5To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl5To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl5To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl5To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl5.Visible = True
                        lbl5From.Visible = True
                        lbl5.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl5From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl5From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl5From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If
                Case 11
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl6Kara.Visible = True
                            lbl6To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl6To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl6To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl6To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl6.Visible = True
                        lbl6From.Visible = True
                        lbl6.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl6From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl6From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl6From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If
                Case 13
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl7Kara.Visible = True
                            lbl7To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl7To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl7To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl7To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl7.Visible = True
                        lbl7From.Visible = True
                        lbl7.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl7From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl7From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl7From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If

                Case 15
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl8Kara.Visible = True
                            lbl8To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl8To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl8To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl8To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl8.Visible = True
                        lbl8From.Visible = True
                        lbl8.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl8From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl8From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl8From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If
                Case 17
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl9Kara.Visible = True
                            lbl9To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl9To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl9To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl9To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl9.Visible = True
                        lbl9From.Visible = True
                        lbl9.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl9From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl9From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl9From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If
                ' mintIndex 19 fills the tenth and last slot; higher indexes have no labels and
                ' are ignored.
                Case 19
                    If gudt項目Data(gudt項目Data(i1).mintKey).mintFlag = 1 Then
                        If gudt項目Data(gudt項目Data(i1).mintKey).mintToTxtFlag = 1 Then
                            lbl10Kara.Visible = True
                            lbl10To.Visible = True

                            If gudt項目Data(i1).mintKey = 1 Then
                                lbl10To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "0000/00/00")
                            ElseIf gudt項目Data(i1).mintKey = 2 Then
                                lbl10To.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngTo, "00:00")
                            Else
                                lbl10To.Text = gPara基本(gudt項目Data(i1).mintKey).lngTo
                            End If
                        End If
                        lbl10.Visible = True
                        lbl10From.Visible = True
                        lbl10.Text = Replace(gudt項目Data(gudt項目Data(i1).mintKey).mstrName, "*", " ")

                        If gudt項目Data(i1).mintKey = 1 Then
                            lbl10From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "0000/00/00")
                        ElseIf gudt項目Data(i1).mintKey = 2 Then
                            lbl10From.Text = Format(gPara基本(gudt項目Data(i1).mintKey).lngFrom, "00:00")
                        Else
                            lbl10From.Text = gPara基本(gudt項目Data(i1).mintKey).lngFrom
                        End If
                    End If
            End Select

        Next

    End Sub

    Private Sub GrpHDENP_Format( _
            ByVal sender As Object, ByVal e As System.EventArgs _
            ) Handles GrpHDENP.Format

        ' The slip header formats before the slip's first detail line, so each slip's line count
        ' and shading start at 1.
        mintDenpGyo = 1

    End Sub

    Private Sub GrpHead_Format( _
            ByVal sender As Object, ByVal e As System.EventArgs _
            ) Handles GrpHead.Format

        ' The closing sums start again for each store.
        mdecSUM_T_KOSU = 0
        mdecSUM_T_DKEIN = 0
        mdecSUM_T_UKEIN = 0

    End Sub

    Private Sub GrpFDENP_Format( _
            ByVal sender As Object, ByVal e As System.EventArgs _
            ) Handles GrpFDENP.Format

        ' Prints the slip sums and adds them to the store's closing sums.
        lblSUM_D_KOSU.Value = mdecSUM_D_KOSU
        lblSUM_D_DKEIN.Value = mdecSUM_D_DKEIN
        lblSUM_D_UKEIN.Value = mdecSUM_D_UKEIN
        ' The running sums add each slip's printed totals; for example, slip quantity totals of 3
        ' and 5 leave mdecSUM_T_KOSU at 8.
        mdecSUM_T_KOSU += mdecSUM_D_KOSU
        mdecSUM_T_DKEIN += mdecSUM_D_DKEIN
        mdecSUM_T_UKEIN += mdecSUM_D_UKEIN

    End Sub

    Private Sub GroupFooter1_Format( _
            ByVal sender As Object, ByVal e As System.EventArgs _
            ) Handles GroupFooter1.Format

        ' The outer footer prints the sums built up since the last GrpHead_Format. They are
        ' printed as they stand, so they include every slip footer that formatted in the group.
        lblSUM_T_KOSU.Value = mdecSUM_T_KOSU
        lblSUM_T_DKEIN.Value = mdecSUM_T_DKEIN
        lblSUM_T_UKEIN.Value = mdecSUM_T_UKEIN

    End Sub
#End Region


End Class
