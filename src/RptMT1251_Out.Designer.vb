Partial Public Class RptMT1251_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        Me.PageHeader = Nothing
        Me.GrpHead = Nothing
        Me.GrpSETMF = Nothing
        Me.Detail = Nothing
        Me.GroupFooter2 = Nothing
        Me.GroupFooter1 = Nothing
        Me.PageFooter = Nothing
        Me.InitializeReport()
    End Sub

#Region "ActiveReports Designer generated code"
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpSETMF As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GroupFooter2 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblHTENPO As DataDynamics.ActiveReports.Label
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lbl1H01 As DataDynamics.ActiveReports.Label
    Private lbl1H02 As DataDynamics.ActiveReports.Label
    Private lbl1H06 As DataDynamics.ActiveReports.Label
    Private lbl1H05 As DataDynamics.ActiveReports.Label
    Private lbl1H04 As DataDynamics.ActiveReports.Label
    Private lbl1H03 As DataDynamics.ActiveReports.Label
    Private lbl1H07 As DataDynamics.ActiveReports.Label
    Private lbl2H08 As DataDynamics.ActiveReports.Label
    Private lbl2H07 As DataDynamics.ActiveReports.Label
    Private lbl2H06 As DataDynamics.ActiveReports.Label
    Private lbl2H05 As DataDynamics.ActiveReports.Label
    Private lbl2H04 As DataDynamics.ActiveReports.Label
    Private lbl2H03 As DataDynamics.ActiveReports.Label
    Private lbl2H01 As DataDynamics.ActiveReports.Label
    Private lbl2H02 As DataDynamics.ActiveReports.Label
    Private lblSYOHN As DataDynamics.ActiveReports.Label
    Private lblSYOHNNM As DataDynamics.ActiveReports.Label
    Private lblUKINS As DataDynamics.ActiveReports.Label
    Private lblUKIN As DataDynamics.ActiveReports.Label
    Private lblDKINS As DataDynamics.ActiveReports.Label
    Private lblDKIN As DataDynamics.ActiveReports.Label
    Private lblBUMONNM As DataDynamics.ActiveReports.Label
    Private lblZAIKO As DataDynamics.ActiveReports.Label
    Private lblSUKINS As DataDynamics.ActiveReports.Label
    Private lblSUKIN As DataDynamics.ActiveReports.Label
    Private lblSDKINS As DataDynamics.ActiveReports.Label
    Private lblSDKIN As DataDynamics.ActiveReports.Label
    Private lblKOSU As DataDynamics.ActiveReports.Label
    Private lblJAN As DataDynamics.ActiveReports.Label
    Private lblJANNM As DataDynamics.ActiveReports.Label
    ' メモ: 以下のプロシージャは ActiveReports Designer で必要です。
    ' ActiveReports Designer を使用して変更できます。
    ' コード エディタを使用して、これらを変更しないでください。
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "MT1251.RptMT1251_Out.rpx")
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpSETMF = CType(Me.Sections("GrpSETMF"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GroupFooter2 = CType(Me.Sections("GroupFooter2"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Line)
        Me.lblHTENPO = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl1H01 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl1H02 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl1H06 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl1H05 = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl1H04 = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl1H03 = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl1H07 = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl2H08 = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl2H07 = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl2H06 = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl2H05 = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl2H04 = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl2H03 = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl2H01 = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lbl2H02 = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblSYOHN = CType(Me.GrpSETMF.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblSYOHNNM = CType(Me.GrpSETMF.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblUKINS = CType(Me.GrpSETMF.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblUKIN = CType(Me.GrpSETMF.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblDKINS = CType(Me.GrpSETMF.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblDKIN = CType(Me.GrpSETMF.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblBUMONNM = CType(Me.GrpSETMF.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblZAIKO = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblSUKINS = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblSUKIN = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblSDKINS = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblSDKIN = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblKOSU = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblJAN = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblJANNM = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
    End Sub
#End Region

End Class
