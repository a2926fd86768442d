''' <summary>
''' Prints one detail line per row of gdtbMain, showing a supplier and store with day, week and
''' month amounts and ratios, and closes each supplier group with a footer whose ratios are
''' recomputed from the footer's own totals. The constructor loads the rpx layout and binds sections
''' and controls by position. DataInitialize then hides optional columns, fills the criteria and
''' heading labels, registers the named Fields and primes the progress display. FetchData copies
''' gdtbMain rows into those Fields as formatted strings, using mintI as its cursor, until the row
''' count fixed at construction is reached. Detail_Format adds a supplier\store bookmark and
''' alternates row shading, and GrFSiire_Format derives the footer ratios from the footer amount
''' texts.
''' </summary>
Public Class RptMT2351_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Row cursor into gdtbMain for FetchData. It is set to 0 only here and is advanced once per
    ''' fetched row.
    ''' </summary>
    Dim mintI As Integer = 0
    ''' <summary>
    ''' Row-shading counter that Detail_Format reads and advances. The initializer value 1 never
    ''' reaches a row, because DataInitialize sets it to 0 before any detail is formatted.
    ''' </summary>
    Dim i As Integer = 1
    Dim mintGyo As Integer
    Dim mintDataMax As Integer
    ''' <summary>
    ''' Field initializers run when the instance is created, so this count is fixed then. Rows added
    ''' to gdtbMain after construction are neither fetched nor counted in the progress bar.
    ''' </summary>
    Dim mintDitailMax As Integer = gdtbMain.Rows.Count
    Dim mintMaxPage As Integer
    Dim mintPage As Integer
    Dim mbln1LinePrint As Boolean
    ''' <summary>
    ''' The five section fields are WithEvents, so the Handles clauses on Detail.Format and
    ''' GrFSiire.Format attach only when InitializeReport assigns these fields. Until then they are
    ''' Nothing and neither section handler can fire.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GrpHSiire As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GrFSiire As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    ''' <summary>
    ''' InitializeReport fills each control field below by its index within a section. The
    ''' declaration order here has no effect on which rpx control a field receives.
    ''' </summary>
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
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH20 As DataDynamics.ActiveReports.Label
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblSiire As DataDynamics.ActiveReports.Label
    Private lblHSIIRE_CD As DataDynamics.ActiveReports.Label
    Private lblHSIIRE_NM As DataDynamics.ActiveReports.Label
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
    Private txtD_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtD_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtD_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtD_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtW_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtW_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtW_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtW_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtM_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtM_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtM_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtM_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_CD As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private TextBox3 As DataDynamics.ActiveReports.TextBox
    Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private TextBox8 As DataDynamics.ActiveReports.TextBox
    Private TextBox9 As DataDynamics.ActiveReports.TextBox
    Private TextBox10 As DataDynamics.ActiveReports.TextBox
    Private txtTD_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTD_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTD_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTD_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtTW_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTW_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTW_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTW_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtTM_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTM_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTM_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTM_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtTD_DKEIZ As DataDynamics.ActiveReports.TextBox
    Private txtTW_DKEIZ As DataDynamics.ActiveReports.TextBox
    Private txtTM_DKEIZ As DataDynamics.ActiveReports.TextBox
    Private txtTD_DKEIY As DataDynamics.ActiveReports.TextBox
    Private txtTW_DKEIY As DataDynamics.ActiveReports.TextBox
    Private txtTM_DKEIY As DataDynamics.ActiveReports.TextBox
    Private Line As DataDynamics.ActiveReports.Line
    Private lblTSIIRE As DataDynamics.ActiveReports.Label

    ''' <summary>
    ''' gdtbMain must already hold its rows when an instance is created. The mintDitailMax
    ''' initializer reads Rows.Count after MyBase.New and before InitializeReport, and a gdtbMain
    ''' that is Nothing throws NullReferenceException there, before the layout is loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub

    '******************************************************************************
    'プロシージャ名  :  InitializeReport 
    '機能            :  レポートレイアウト読込
    '******************************************************************************
    Public Sub InitializeReport()
        ' The resource name must match the embedded rpx exactly, and the section names below must
        ' match the sections defined in it.
        Me.LoadLayout(Me.GetType(), "MT2351.RptMT2351_Out.rpx")

        ' Sections are looked up by their rpx names. These five assignments must come before the
        ' control bindings below, because those bindings read Controls through these fields and
        ' would hit Nothing otherwise.
        Me.PageHeader = Me.Sections("PageHeader")
        Me.GrpHSiire = Me.Sections("GrpHSiire")
        Me.Detail = Me.Sections("Detail")
        Me.GrFSiire = Me.Sections("GrFSiire")
        Me.PageFooter = Me.Sections("PageFooter")
        ' Controls are taken by position in each section of the rpx. Reordering or inserting
        ' controls in the layout shifts every assignment below. A type mismatch then throws
        ' InvalidCastException at load, and a same-type mismatch silently binds the wrong control.
        Me.txtHead = Me.PageHeader.Controls(0)
        ' PageHeader is read at indexes 0–11, so it needs at least 12 controls. txtPage,
        ' txtTotalPage, Label5 and Label6 (indexes 8–11) are the ones DataInitialize changes for a
        ' one-page report.
        Me.Label1 = Me.PageHeader.Controls(1)
        Me.Label3 = Me.PageHeader.Controls(2)
        Me.Label4 = Me.PageHeader.Controls(3)
        Me.txtPGMID = Me.PageHeader.Controls(4)
        Me.txtVer = Me.PageHeader.Controls(5)
        Me.txtSEQ = Me.PageHeader.Controls(6)
        Me.lblDATE = Me.PageHeader.Controls(7)
        Me.txtPage = Me.PageHeader.Controls(8)
        Me.txtTotalPage = Me.PageHeader.Controls(9)
        Me.Label5 = Me.PageHeader.Controls(10)
        Me.Label6 = Me.PageHeader.Controls(11)
        ' GrpHSiire is read at indexes 0–67, so it needs at least 68 controls, and an index past
        ' the end fails while the report is being constructed. Lines sit at indexes 20 and 64, so
        ' Line1 and LineHead depend on their positions as much as the labels do.
        Me.lblH8 = Me.GrpHSiire.Controls(0)
        Me.lblH7 = Me.GrpHSiire.Controls(1)
        Me.lblH20 = Me.GrpHSiire.Controls(2)
        Me.lblH19 = Me.GrpHSiire.Controls(3)
        Me.lblH18 = Me.GrpHSiire.Controls(4)
        Me.lblH17 = Me.GrpHSiire.Controls(5)
        Me.lblH16 = Me.GrpHSiire.Controls(6)
        Me.lblH3 = Me.GrpHSiire.Controls(7)
        Me.lblH4 = Me.GrpHSiire.Controls(8)
        Me.lblH5 = Me.GrpHSiire.Controls(9)
        Me.lblH6 = Me.GrpHSiire.Controls(10)
        Me.lblH9 = Me.GrpHSiire.Controls(11)
        Me.lblH10 = Me.GrpHSiire.Controls(12)
        Me.lblH11 = Me.GrpHSiire.Controls(13)
        Me.lblH12 = Me.GrpHSiire.Controls(14)
        Me.lblH13 = Me.GrpHSiire.Controls(15)
        Me.lblH14 = Me.GrpHSiire.Controls(16)
        Me.lblH15 = Me.GrpHSiire.Controls(17)
        Me.lblH2 = Me.GrpHSiire.Controls(18)
        Me.lblH1 = Me.GrpHSiire.Controls(19)
        Me.Line1 = Me.GrpHSiire.Controls(20)
        ' lblSiire, lblHSIIRE_CD and lblHSIIRE_NM (indexes 21–23) are three of the labels the
        ' detail bookmark reads. A wrong binding here shows up as wrong bookmark text, not as an
        ' error.
        Me.lblSiire = Me.GrpHSiire.Controls(21)
        Me.lblHSIIRE_CD = Me.GrpHSiire.Controls(22)
        Me.lblHSIIRE_NM = Me.GrpHSiire.Controls(23)
        Me.lbl1 = Me.GrpHSiire.Controls(24)
        Me.lbl2 = Me.GrpHSiire.Controls(25)
        Me.lbl3 = Me.GrpHSiire.Controls(26)
        Me.lbl4 = Me.GrpHSiire.Controls(27)
        Me.lbl5 = Me.GrpHSiire.Controls(28)
        Me.lbl6 = Me.GrpHSiire.Controls(29)
        Me.lbl1Kara = Me.GrpHSiire.Controls(30)
        Me.lbl2Kara = Me.GrpHSiire.Controls(31)
        Me.lbl4Kara = Me.GrpHSiire.Controls(32)
        Me.lbl3Kara = Me.GrpHSiire.Controls(33)
        ' The criteria slots are not in strict numeric order in the layout; for example, lbl4Kara
        ' at 32 comes before lbl3Kara at 33, and lbl10Kara at 63 comes after lbl10To. When the rpx
        ' changes, check each line against it rather than following a pattern.
        Me.lbl1From = Me.GrpHSiire.Controls(34)
        Me.lbl1To = Me.GrpHSiire.Controls(35)
        Me.lbl2From = Me.GrpHSiire.Controls(36)
        Me.lbl2To = Me.GrpHSiire.Controls(37)
        Me.lbl3From = Me.GrpHSiire.Controls(38)
        Me.lbl4From = Me.GrpHSiire.Controls(39)
        Me.lbl3To = Me.GrpHSiire.Controls(40)
        Me.lbl4To = Me.GrpHSiire.Controls(41)
        Me.lbl5Kara = Me.GrpHSiire.Controls(42)
        Me.lbl6Kara = Me.GrpHSiire.Controls(43)
        Me.lbl5From = Me.GrpHSiire.Controls(44)
        Me.lbl6From = Me.GrpHSiire.Controls(45)
        Me.lbl5To = Me.GrpHSiire.Controls(46)
        Me.lbl6To = Me.GrpHSiire.Controls(47)
        Me.lbl7 = Me.GrpHSiire.Controls(48)
        Me.lbl8 = Me.GrpHSiire.Controls(49)
        Me.lbl7Kara = Me.GrpHSiire.Controls(50)
        Me.lbl8Kara = Me.GrpHSiire.Controls(51)
        Me.lbl7From = Me.GrpHSiire.Controls(52)
        Me.lbl8From = Me.GrpHSiire.Controls(53)
        Me.lbl7To = Me.GrpHSiire.Controls(54)
        Me.lbl8To = Me.GrpHSiire.Controls(55)
        Me.lbl9 = Me.GrpHSiire.Controls(56)
        Me.lbl10 = Me.GrpHSiire.Controls(57)
        Me.lbl9Kara = Me.GrpHSiire.Controls(58)
        Me.lbl9From = Me.GrpHSiire.Controls(59)
        Me.lbl10From = Me.GrpHSiire.Controls(60)
        Me.lbl9To = Me.GrpHSiire.Controls(61)
        Me.lbl10To = Me.GrpHSiire.Controls(62)
        Me.lbl10Kara = Me.GrpHSiire.Controls(63)
        Me.LineHead = Me.GrpHSiire.Controls(64)
        Me.lbl12 = Me.GrpHSiire.Controls(65)
        Me.lbl11 = Me.GrpHSiire.Controls(66)
        Me.lbl13 = Me.GrpHSiire.Controls(67)
        ' Detail and GrFSiire are both read at indexes 0–19, so each needs at least 20 controls.
        Me.txtD_KOSU = Me.Detail.Controls(0)
        Me.txtD_DKEI = Me.Detail.Controls(1)
        Me.txtD_ZENNEN = Me.Detail.Controls(2)
        Me.txtD_YOSAN = Me.Detail.Controls(3)
        Me.txtW_KOSU = Me.Detail.Controls(4)
        Me.txtW_DKEI = Me.Detail.Controls(5)
        Me.txtW_ZENNEN = Me.Detail.Controls(6)
        Me.txtW_YOSAN = Me.Detail.Controls(7)
        Me.txtM_KOSU = Me.Detail.Controls(8)
        Me.txtM_DKEI = Me.Detail.Controls(9)
        Me.txtM_ZENNEN = Me.Detail.Controls(10)
        Me.txtM_YOSAN = Me.Detail.Controls(11)
        Me.txtTENPO_NM = Me.Detail.Controls(12)
        Me.txtTENPO_CD = Me.Detail.Controls(13)
        Me.TextBox2 = Me.Detail.Controls(14)
        Me.TextBox3 = Me.Detail.Controls(15)
        Me.TextBox4 = Me.Detail.Controls(16)
        Me.TextBox8 = Me.Detail.Controls(17)
        Me.TextBox9 = Me.Detail.Controls(18)
        Me.TextBox10 = Me.Detail.Controls(19)
        ' The footer's DKEI, DKEIZ and DKEIY boxes (indexes 1, 5, 9 and 12–17) are the ones
        ' GrFSiire_Format parses as numbers. Its ZENNEN and YOSAN boxes (2, 3, 6, 7, 10, 11) are
        ' the ones that handler overwrites.
        Me.txtTD_KOSU = Me.GrFSiire.Controls(0)
        Me.txtTD_DKEI = Me.GrFSiire.Controls(1)
        Me.txtTD_ZENNEN = Me.GrFSiire.Controls(2)
        Me.txtTD_YOSAN = Me.GrFSiire.Controls(3)
        Me.txtTW_KOSU = Me.GrFSiire.Controls(4)
        Me.txtTW_DKEI = Me.GrFSiire.Controls(5)
        Me.txtTW_ZENNEN = Me.GrFSiire.Controls(6)
        Me.txtTW_YOSAN = Me.GrFSiire.Controls(7)
        Me.txtTM_KOSU = Me.GrFSiire.Controls(8)
        Me.txtTM_DKEI = Me.GrFSiire.Controls(9)
        Me.txtTM_ZENNEN = Me.GrFSiire.Controls(10)
        Me.txtTM_YOSAN = Me.GrFSiire.Controls(11)
        Me.txtTD_DKEIZ = Me.GrFSiire.Controls(12)
        Me.txtTW_DKEIZ = Me.GrFSiire.Controls(13)
        Me.txtTM_DKEIZ = Me.GrFSiire.Controls(14)
        Me.txtTD_DKEIY = Me.GrFSiire.Controls(15)
        Me.txtTW_DKEIY = Me.GrFSiire.Controls(16)
        Me.txtTM_DKEIY = Me.GrFSiire.Controls(17)
        ' The footer's line and caption are at 18 and 19. lblTSIIRE is the caption that
        ' sub検索条件設定処理 fills with the first heading followed by 合計.
        Me.Line = Me.GrFSiire.Controls(18)
        Me.lblTSIIRE = Me.GrFSiire.Controls(19)

    End Sub

    ''' <summary>
    ''' Raised once before the first FetchData. Everything the rows rely on is prepared here: column
    ''' visibility, criteria and heading labels, the named Fields that FetchData writes, the shading
    ''' counter and the progress display.
    ''' </summary>
    Private Sub RptMT2351_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        '総ページ数が1ページなら
        If gintIniTotalPage = 1 Then
            'ページを消す
            Me.Label6.Left = 9.66
            ' Applies only when the whole report is one page. The page number and its label are
            ' hidden, and Label6 is moved to a fixed left position that depends on the rpx layout.
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False
        End If

        ' When this setting is 0, the DKEI amount columns and their headings are hidden for day,
        ' week and month in both rows and totals. GrFSiire_Format still reads the hidden footer
        ' boxes' Text, so they must remain in the layout.
        If gintIni下代表示 = 0 Then
            Me.lblH10.Visible = False
            Me.lblH14.Visible = False
            Me.lblH18.Visible = False
            ' Only the controls are hidden. FetchData still fills D_DKEI, W_DKEI and M_DKEI for
            ' every row, so the values stay in the Fields when they are not shown.
            Me.txtD_DKEI.Visible = False
            Me.txtW_DKEI.Visible = False
            Me.txtM_DKEI.Visible = False
            Me.txtTD_DKEI.Visible = False
            Me.txtTW_DKEI.Visible = False
            Me.txtTM_DKEI.Visible = False
        End If

        ' This call runs before any Field exists. It only sets label texts and visibility in the
        ' page header, group header and group footer, so it does not depend on the Fields added
        ' below.
        Call sub検索条件設定処理()

        '変数の定義
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")

        ' SIIRE_KEY and GYOUTAI_KEY hold the raw integer codes, while HSIIRE_CD, GYOUTAI_CD and
        ' TENPO_CD hold codes as text. FetchData fills both forms for every row, so comparing the
        ' keys is integer equality, not string comparison.
        Me.Fields.Add("HSIIRE_CD")
        Me.Fields.Add("HSIIRE_NM")
        Me.Fields.Add("SIIRE_KEY")
        Me.Fields.Add("GYOUTAI_KEY")
        Me.Fields.Add("GYOUTAI_CD")
        Me.Fields.Add("GYOUTAI_NM")
        Me.Fields.Add("TENPO_CD")
        Me.Fields.Add("TENPO_NM")

        ' Each period block (D_, W_, M_) carries six values. KOSU, DKEI, DKEIZ and DKEIY are
        ' whole-number text with separators, and ZENNEN and YOSAN are percentage text or blank.
        Me.Fields.Add("D_KOSU")
        Me.Fields.Add("D_DKEI")
        Me.Fields.Add("D_DKEIZ")
        Me.Fields.Add("D_ZENNEN")
        Me.Fields.Add("D_DKEIY")
        Me.Fields.Add("D_YOSAN")

        Me.Fields.Add("W_KOSU")
        Me.Fields.Add("W_DKEI")
        Me.Fields.Add("W_DKEIZ")
        Me.Fields.Add("W_ZENNEN")
        Me.Fields.Add("W_DKEIY")
        Me.Fields.Add("W_YOSAN")

        Me.Fields.Add("M_KOSU")
        Me.Fields.Add("M_DKEI")
        Me.Fields.Add("M_DKEIZ")
        Me.Fields.Add("M_ZENNEN")
        Me.Fields.Add("M_DKEIY")
        Me.Fields.Add("M_YOSAN")



        ' Reset here so the first detail row is WhiteSmoke (0 Mod 2 = 0).
        Me.i = 0

        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        '見出し設定
        Me.Fields("TITLE").Value = gHeaderTitle
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' At least one digit and no separators, e.g. 0 → "0", 1234 → "1234".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The caption is part of the pattern, so the field holds caption and timestamp together.
        ' HH is a 24-hour clock.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' Progress runs from 0 to the detail row count fixed at construction. FetchData advances
        ' it.
        gcntFP.mcntFPintPbar(0) = mintDitailMax
        ' Index 1 holds the current position and starts at 0. FetchData overwrites it with mintI
        ' after each row, so it ends equal to index 0 once all rows are fetched.
        gcntFP.mcntFPintPbar(1) = 0
        ' cntsubFP_Disp gets the same argument, 6, here and in FetchData. Refresh follows each
        ' call so the display repaints while the report is still being built.
        gcntFP.cntsubFP_Disp(6) '印刷中　作成
        gcntFP.Refresh()

    End Sub

    ''' <summary>
    ''' Called once per detail record. Setting EOF to True ends the detail data.
    ''' </summary>
    Private Sub RptMT2351_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        Dim drData As DataRow

        '***** ActiveReport の Detail の印字個数分ループする *****
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
        Else
            '***** 印字するデータを取得する *****
            drData = gdtbMain.Rows(mintI)

            '***** ReportOjbectにデータを設定 *****
            Me.Fields("SIIRE_KEY").Value = CInt(drData("SIIRE"))
            Me.Fields("GYOUTAI_KEY").Value = CInt(drData("GYOUTAI"))

            ' "#0" prints the code without separators or padding, e.g. 1234 → "1234", 0 → "0".
            Me.Fields("HSIIRE_CD").Value = Format(CInt(drData("SIIRE")), "#0")
            ' Each row calls three lookup functions, each given its integer code. The GYOUTAI name
            ' comes from fncColor_Nm_Get.
            Me.Fields("HSIIRE_NM").Value = fncSiire_Nm_Get(CInt(drData("SIIRE")))
            Me.Fields("GYOUTAI_CD").Value = Format(CInt(drData("GYOUTAI")), "#0")
            Me.Fields("GYOUTAI_NM").Value = fncColor_Nm_Get(CInt(drData("GYOUTAI")))
            Me.Fields("TENPO_CD").Value = Format(CInt(drData("TENPO")), "#0")
            Me.Fields("TENPO_NM").Value = fncTenpo_Nm_Get(CInt(drData("TENPO")))

            ' Amounts are stored as formatted strings with thousands separators, e.g. 1234567 →
            ' "1,234,567". Anything read back from these texts must accept that form.
            Me.Fields("D_KOSU").Value = Format(CDec(drData("D_KOSU")), "#,##0")
            ' Negative amounts keep their sign, e.g. -1234 → "-1,234". CDec throws
            ' InvalidCastException on DBNull or non-numeric values, just as CInt does for the
            ' codes.
            Me.Fields("D_DKEI").Value = Format(CDec(drData("D_DKEI")), "#,##0")
            Me.Fields("D_DKEIZ").Value = Format(CDec(drData("D_DKEIZ")), "#,##0")
            Me.Fields("D_DKEIY").Value = Format(CDec(drData("D_DKEIY")), "#,##0")
            ' The row already holds the ratio in percent units, so "%" is appended as text; e.g.
            ' 105.5 → "105.50%". The "%" format specifier would multiply by 100 again. A ratio of
            ' exactly 0 prints blank rather than "0.00%".
            If CDec(drData("D_ZENNEN")) = 0 Then
                Me.Fields("D_ZENNEN").Value = ""
            Else
                Me.Fields("D_ZENNEN").Value = Format(CDec(drData("D_ZENNEN")), "#,##0.00") & "%"
            End If
            If CDec(drData("D_YOSAN")) = 0 Then
                Me.Fields("D_YOSAN").Value = ""
            Else
                ' The budget ratio follows the same rule as the prior-year ratio. Zero prints
                ' blank, and any other value gets two decimals and a literal "%", e.g. 98 →
                ' "98.00%" and -3.5 → "-3.50%".
                Me.Fields("D_YOSAN").Value = Format(CDec(drData("D_YOSAN")), "#,##0.00") & "%"
            End If
            ' The week block repeats the day block's formatting rules field for field, reading the
            ' W_ columns.
            Me.Fields("W_KOSU").Value = Format(CDec(drData("W_KOSU")), "#,##0")
            Me.Fields("W_DKEI").Value = Format(CDec(drData("W_DKEI")), "#,##0")
            Me.Fields("W_DKEIZ").Value = Format(CDec(drData("W_DKEIZ")), "#,##0")
            Me.Fields("W_DKEIY").Value = Format(CDec(drData("W_DKEIY")), "#,##0")
            If CDec(drData("W_ZENNEN")) = 0 Then
                Me.Fields("W_ZENNEN").Value = ""
            Else
                Me.Fields("W_ZENNEN").Value = Format(CDec(drData("W_ZENNEN")), "#,##0.00") & "%"
            End If
            If CDec(drData("W_YOSAN")) = 0 Then
                Me.Fields("W_YOSAN").Value = ""
            Else
                Me.Fields("W_YOSAN").Value = Format(CDec(drData("W_YOSAN")), "#,##0.00") & "%"
            End If

            ' The month block repeats the same rules with the M_ columns. A formatting change in
            ' one block must be copied to the other two to keep the columns consistent.
            Me.Fields("M_KOSU").Value = Format(CDec(drData("M_KOSU")), "#,##0")
            Me.Fields("M_DKEI").Value = Format(CDec(drData("M_DKEI")), "#,##0")
            Me.Fields("M_DKEIZ").Value = Format(CDec(drData("M_DKEIZ")), "#,##0")
            Me.Fields("M_DKEIY").Value = Format(CDec(drData("M_DKEIY")), "#,##0")
            If CDec(drData("M_ZENNEN")) = 0 Then
                Me.Fields("M_ZENNEN").Value = ""
            Else
                Me.Fields("M_ZENNEN").Value = Format(CDec(drData("M_ZENNEN")), "#,##0.00") & "%"
            End If
            If CDec(drData("M_YOSAN")) = 0 Then
                Me.Fields("M_YOSAN").Value = ""
            Else
                Me.Fields("M_YOSAN").Value = Format(CDec(drData("M_YOSAN")), "#,##0.00") & "%"
            End If
            '***** インデックス更新 *****
            mintI += 1

            ' EOF is set to False on every fetched row, telling the engine that the Fields now
            ' hold a row to print.
            eArgs.EOF = False

            ' mintI is advanced before this update, so after the last row the position equals
            ' mintDitailMax. With 3 rows it reads 1, 2 and then 3.
            gcntFP.mcntFPintPbar(1) = mintI

            gcntFP.cntsubFP_Disp(6)
            gcntFP.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Built from the group header labels, so it uses the supplier currently in that header. The
    ''' "\" places the store entry under its supplier entry in the bookmark tree. Changing the
    ''' lblSiire or lblH7 heading texts changes the bookmark labels.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        '取引先ブックマークの作成
        Me.Detail.AddBookmark("(" & Me.lblSiire.Text & Me.lblHSIIRE_CD.Text & ")" & Me.lblHSIIRE_NM.Text & "\" & "(" & Me.lblH7.Text & Me.txtTENPO_CD.Text & ")" & Me.txtTENPO_NM.Text)

        ' The counter is not reset per supplier, so shading runs on across groups. E.g. if
        ' supplier A has 3 rows (WhiteSmoke, White, WhiteSmoke), supplier B starts with White.
        If (i Mod 2) = 0 Then
            Me.Detail.BackColor = System.Drawing.Color.WhiteSmoke
        Else
            Me.Detail.BackColor = System.Drawing.Color.White
        End If
        ' The counter counts Detail Format calls, not data rows, so the colour follows how many
        ' times this handler has run.
        i = i + 1

    End Sub

    ''' <summary>
    ''' Supplier footer ratios are worked out here from the footer's own amounts, not taken from the
    ''' rows. The "%" specifier multiplies by 100; e.g. 1,200 / 1,000 = 1.2 → "120.00%".
    ''' </summary>
    Private Sub GrFSiire_Format(ByVal sender As Object, ByVal e As EventArgs) Handles GrFSiire.Format
        ' A divisor below 1 (zero or negative) blanks the ratio, which also avoids division by
        ' zero. A current amount below 1 blanks it too. VB "Or" evaluates both sides, so both
        ' texts must parse with CDec. An empty or non-numeric Text throws InvalidCastException.
        If CDec(txtTD_DKEI.Text) < 1 Or CDec(txtTD_DKEIZ.Text) < 1 Then
            Me.txtTD_ZENNEN.Text = ""
        Else
            ' Format's "%" multiplies the quotient by 100 and keeps two decimals, adding
            ' separators when needed, e.g. 12.345 → "1,234.50%".
            Me.txtTD_ZENNEN.Text = Format(CDec(txtTD_DKEI.Text) / CDec(txtTD_DKEIZ.Text), "#,##0.00%")
        End If
        ' The budget ratio uses DKEIY as the divisor under the same test. For example, 900 / 1,000
        ' = 0.9 → "90.00%", while a DKEIY of 0 leaves the box blank.
        If CDec(txtTD_DKEI.Text) < 1 Or CDec(txtTD_DKEIY.Text) < 1 Then
            Me.txtTD_YOSAN.Text = ""
        Else
            Me.txtTD_YOSAN.Text = Format(CDec(txtTD_DKEI.Text) / CDec(txtTD_DKEIY.Text), "#,##0.00%")
        End If

        ' The week footer repeats the day footer's two tests with the TW_ boxes. Each test stands
        ' alone, so one ratio can be blank while the other prints.
        If CDec(txtTW_DKEI.Text) < 1 Or CDec(txtTW_DKEIZ.Text) < 1 Then
            Me.txtTW_ZENNEN.Text = ""
        Else
            Me.txtTW_ZENNEN.Text = Format(CDec(txtTW_DKEI.Text) / CDec(txtTW_DKEIZ.Text), "#,##0.00%")
        End If
        If CDec(txtTW_DKEI.Text) < 1 Or CDec(txtTW_DKEIY.Text) < 1 Then
            Me.txtTW_YOSAN.Text = ""
        Else
            Me.txtTW_YOSAN.Text = Format(CDec(txtTW_DKEI.Text) / CDec(txtTW_DKEIY.Text), "#,##0.00%")
        End If

        ' The month footer does the same with the TM_ boxes. With a DKEI of 0.5 and a DKEIZ of 10,
        ' the DKEI < 1 test holds, so both month ratios go blank whatever the divisors are.
        If CDec(txtTM_DKEI.Text) < 1 Or CDec(txtTM_DKEIZ.Text) < 1 Then
            Me.txtTM_ZENNEN.Text = ""
        Else
            Me.txtTM_ZENNEN.Text = Format(CDec(txtTM_DKEI.Text) / CDec(txtTM_DKEIZ.Text), "#,##0.00%")
        End If
        If CDec(txtTM_DKEI.Text) < 1 Or CDec(txtTM_DKEIY.Text) < 1 Then
            Me.txtTM_YOSAN.Text = ""
        Else
            Me.txtTM_YOSAN.Text = Format(CDec(txtTM_DKEI.Text) / CDec(txtTM_DKEIY.Text), "#,##0.00%")
        End If
    End Sub

    '******************************************************************************
    '機能       : 検索条件設定処理
    '機能説明   : 検索条件設定
    '******************************************************************************
    Private Sub sub検索条件設定処理()

        '期間
        Dim dtbTitle As New DataTable
        Dim intmax As Integer
        ' DataView.Sort ignores the surrounding spaces and sorts ascending.
        Dim strOrder As String = " POSY "

        '帳票タイトル会社名出力
        Call subdtbTilet_New_Set(dtbTitle)

        'コントローラのタイトル情報をTABLEに格納
        intmax = -1
        ' Both arguments are ByRef. Rows are added to dtbTitle itself, and intmax comes back
        ' raised by the number of rows added.
        Call Sub検索条件格納(dtbTitle, intmax)

        ' The view is sorted below, and its order is copied into a new table because Sub検索条件設定
        ' reads Rows by index. Rows by index follow insertion order, not a view's sort.
        Dim dvOrder As DataView = dtbTitle.DefaultView
        '印字順に並びかえ
        Dim dtbTmpTitle As DataTable = dtbTitle.Clone

        ' POSY is an Integer column, so the sort is numeric: 2 comes before 10, which a text sort
        ' would reverse.
        dvOrder.Sort = strOrder
        Dim drv As DataRowView
        For Each drv In dvOrder
            ' ImportRow copies the row's values into the clone, which shares the columns and
            ' defaults set in subdtbTilet_New_Set.
            dtbTmpTitle.ImportRow(drv.Row)
        Next

        ' Clearing the source table also empties the view that was just read. The rows already
        ' copied into dtbTmpTitle are unaffected.
        dtbTitle.Clear()
        ' From here on, dtbTitle refers to the sorted copy, and that copy is what Sub検索条件設定
        ' receives. Sorting does not change the row count, so intmax still matches it.
        dtbTitle = dtbTmpTitle

        '検索条件をセット
        Call Sub検索条件設定(dtbTitle, intmax)
        dtbTitle = Nothing

        '***ラジオボタン***
        '出力順
        Const c_int出力順 As Integer = 2
        ' Entry 2 of gudtラジオボックス項目Data drives the output-order label. A flag of 1 shows lbl11, and
        ' any other value leaves lbl11 as the layout has it.
        If gudtラジオボックス項目Data(c_int出力順).mintFlag = 1 Then
            Me.lbl11.Visible = True

            ' Types 1–8 pick mstrchkNm1 to mstrchkNm8 and join that name to the group name with
            ' two spaces, so group "A" and option "B" give "A  B". Any other type leaves lbl11
            ' visible with its layout text.
            Select Case gintRbn2_Type
                Case 1
                    Me.lbl11.Text = gudtラジオボックス項目Data(c_int出力順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int出力順).mstrchkNm1
                Case 2
                    Me.lbl11.Text = gudtラジオボックス項目Data(c_int出力順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int出力順).mstrchkNm2
                Case 3
                    Me.lbl11.Text = gudtラジオボックス項目Data(c_int出力順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int出力順).mstrchkNm3
                Case 4
                    Me.lbl11.Text = gudtラジオボックス項目Data(c_int出力順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int出力順).mstrchkNm4
                Case 5
                    Me.lbl11.Text = gudtラジオボックス項目Data(c_int出力順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int出力順).mstrchkNm5
                Case 6
                    Me.lbl11.Text = gudtラジオボックス項目Data(c_int出力順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int出力順).mstrchkNm6
                Case 7
                    Me.lbl11.Text = gudtラジオボックス項目Data(c_int出力順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int出力順).mstrchkNm7
                Case 8
                    Me.lbl11.Text = gudtラジオボックス項目Data(c_int出力順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int出力順).mstrchkNm8
            End Select
        End If

        '計算順
        Const c_int計算順 As Integer = 1
        ' Entry 1 and gintRbn1_Type drive lbl12 for the calculation order by the same rule. The
        ' constant indexes are not in label order: 2 → lbl11, 1 → lbl12, 3 → lbl13.
        If gudtラジオボックス項目Data(c_int計算順).mintFlag = 1 Then
            Me.lbl12.Visible = True

            Select Case gintRbn1_Type
                Case 1
                    Me.lbl12.Text = gudtラジオボックス項目Data(c_int計算順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int計算順).mstrchkNm1
                Case 2
                    Me.lbl12.Text = gudtラジオボックス項目Data(c_int計算順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int計算順).mstrchkNm2
                Case 3
                    Me.lbl12.Text = gudtラジオボックス項目Data(c_int計算順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int計算順).mstrchkNm3
                Case 4
                    Me.lbl12.Text = gudtラジオボックス項目Data(c_int計算順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int計算順).mstrchkNm4
                Case 5
                    Me.lbl12.Text = gudtラジオボックス項目Data(c_int計算順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int計算順).mstrchkNm5
                Case 6
                    Me.lbl12.Text = gudtラジオボックス項目Data(c_int計算順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int計算順).mstrchkNm6
                Case 7
                    Me.lbl12.Text = gudtラジオボックス項目Data(c_int計算順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int計算順).mstrchkNm7
                Case 8
                    Me.lbl12.Text = gudtラジオボックス項目Data(c_int計算順).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int計算順).mstrchkNm8
            End Select
        End If

        '単位切替
        Const c_int単位切替 As Integer = 3
        ' Entry 3 and gintRbn3_Type drive lbl13 for the unit switch by the same rule. An
        ' out-of-range type again leaves the label visible with its layout text.
        If gudtラジオボックス項目Data(c_int単位切替).mintFlag = 1 Then
            Me.lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    Me.lbl13.Text = gudtラジオボックス項目Data(c_int単位切替).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int単位切替).mstrchkNm1
                Case 2
                    Me.lbl13.Text = gudtラジオボックス項目Data(c_int単位切替).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int単位切替).mstrchkNm2
                Case 3
                    Me.lbl13.Text = gudtラジオボックス項目Data(c_int単位切替).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int単位切替).mstrchkNm3
                Case 4
                    Me.lbl13.Text = gudtラジオボックス項目Data(c_int単位切替).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int単位切替).mstrchkNm4
                Case 5
                    Me.lbl13.Text = gudtラジオボックス項目Data(c_int単位切替).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int単位切替).mstrchkNm5
                Case 6
                    Me.lbl13.Text = gudtラジオボックス項目Data(c_int単位切替).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int単位切替).mstrchkNm6
                Case 7
                    Me.lbl13.Text = gudtラジオボックス項目Data(c_int単位切替).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int単位切替).mstrchkNm7
                Case 8
                    Me.lbl13.Text = gudtラジオボックス項目Data(c_int単位切替).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(c_int単位切替).mstrchkNm8
            End Select
        End If

        '帳票タイトル項目
        '仕入先
        Const c_int仕入先 As Integer = 1
        ' The same heading texts feed the bookmarks built in Detail_Format.
        Me.lblSiire.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm1 & ":"
        ' Entry 1 of gudt帳票ヘッダー項目Data supplies every heading in this report, through mstrHeaderNm1
        ' to mstrHeaderNm10. Headings 2 to 6 go to fixed labels in the group header.
        Me.lblH1.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm2
        Me.lblH2.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm3
        Me.lblH3.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm4
        Me.lblH7.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm5
        Me.lblH8.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm6

        ' subDate_SET runs before the date labels read gobj日付管理, so the values it leaves there are
        ' the ones formatted below.
        Call subDate_SET(0, 0)

        ' The date is an 8-digit integer split by the pattern, e.g. 12345678 → "1234/56/78".
        ' Shorter values are zero-padded on the left.
        Me.lblH4.Text = Format(gobj日付管理.mintStartDate, "0000/00/00")                                              '当日
        ' The start and end dates are joined with a plain "-", so start 11112233 and end 44445566
        ' print as "1111/22/33-4444/55/66".
        Me.lblH5.Text = Format(gobj日付管理.mintStart週日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd週日付, "0000/00/00")           '週付
        Me.lblH6.Text = Format(gobj日付管理.mintStart月日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd月日付, "0000/00/00")           '月付

        ' The day, week and month blocks repeat headings 7–10. lblH10, lblH14 and lblH18 are the
        ' ones hidden when the DKEI columns are off.
        Me.lblH9.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm7        '客数
        Me.lblH10.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm8        '当期
        Me.lblH11.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm9        '前年
        Me.lblH12.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm10       '予算

        Me.lblH13.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm7        '客数
        Me.lblH14.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm8        '当期
        Me.lblH15.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm9        '前年
        Me.lblH16.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm10       '予算

        Me.lblH17.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm7        '客数
        Me.lblH18.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm8        '当期
        Me.lblH19.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm9        '前年
        Me.lblH20.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm10       '予算 

        '取引先計
        Me.lblTSIIRE.Text = gudt帳票ヘッダー項目Data(c_int仕入先).mstrHeaderNm1 & " 合計"


    End Sub

    '******************************************************************************
    '機能       : subdtbTilet_New_Set
    '           : 帳票出力用ワーク(dtbTitle)を定義する
    '引数       : dtbtitle    設定するDataTable
    '返り値     : None
    '機能説明   : 帳票最上部の抽出条件を表示するための TITLE用ワークテーブルを定義
    '******************************************************************************
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)
        ' dtbtitle is a new, empty table when this runs, so Clear has nothing to remove. Columns
        ' are added without a check, so calling this twice on the same table throws
        ' DuplicateNameException.
        dtbtitle.Clear()

        dtbtitle.Columns.Add("NAME", GetType(String))
        ' POSY is Integer so that the later sort is numeric. It sets the print order of the
        ' criteria rows.
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' Rows elsewhere use r("TO"). DataTable name lookup falls back to a case-insensitive
        ' match, so this column is found.
        dtbtitle.Columns.Add("To", GetType(String))
        ' TOFLAG is read with CInt in Sub検索条件設定, and the value 1 is the only one that makes it
        ' show a criterion's To part.
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))

        ' The defaults give rows that never set TO or TOFLAG "" and 0 rather than DBNull. This
        ' keeps CStr and CInt in Sub検索条件設定 from throwing on those rows.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    '******************************************************************************
    '機能       : Sub検索条件格納
    '引数       : dtbTitle      設定するDataTable
    '           : intJ          印字している行
    '返り値     : None
    '機能説明   : 帳票最上部の抽出条件を表示するための TITLE用ワークテーブル  
    '           : に値をセットする。
    '******************************************************************************
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim r As DataRow

        ' This local i hides the class's shading field i, so the loop leaves Detail row shading
        ' untouched.
        Dim i As Integer
        ' Items 1 to 23 are checked in index order, so rows are added in that order. POSY, not
        ' this index, decides the print order afterwards.
        For i = 1 To 23

            ' Inside With, .gudt項目Data(i) is the form's setting for item i. The From and To texts
            ' are copied from the form's text boxes as typed, with no formatting or checks.
            With gFrmプリント範囲
                Select Case i
                    '店舗
                    Case 1
                        ' The store row is also added when a single store is fixed (gintIni処理店舗 ≠
                        ' 99999). In that case only From is filled and TOFLAG stays 0, so no range
                        ' is printed.
                        If .gudt項目Data(i).mintFlag = 1 Or (gintIni処理店舗 <> 99999) Then
                            ' Every row added raises intJ by one, which keeps intJ equal to the
                            ' row count minus one. A new branch that adds a row must do the same,
                            ' or Sub検索条件設定 will skip rows or read past the end.
                            intJ = intJ + 1
                            r = dtbTitle.NewRow

                            r("POSY") = .gudt項目Data(i).mintPosY
                            ' Every "*" in the item name is removed before printing, so "*A*" →
                            ' "A".
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt店舗From.Text

                            ' 99999 is the only value treated as no fixed store. Only then are To
                            ' and TOFLAG taken from the form.
                            If gintIni処理店舗 = 99999 Then
                                r("TO") = gFrmプリント範囲.txt店舗To.Text
                                r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If

                            dtbTitle.Rows.Add(r)
                        End If

                        '自由指定
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            ' For item 1, when mintFlag is 10 or 11 and the store is fixed, both
                            ' this block and the one above add a row, so the item gets two
                            ' criteria rows.
                            intJ = intJ + 1
                            r = dtbTitle.NewRow

                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            ' Rows added for flag 10 or 11 show the fixed text 自由選択 as From, with
                            ' no To, whatever the form's boxes hold.
                            r("FROM") = "自由選択"
                            r("TO") = ""
                            r("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 2
                        ' This item depends on the label's visibility, not on mintFlag.
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt年月From.Text
                            r("TO") = gFrmプリント範囲.txt年月To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 3
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' To is filled only when the To box is visible. Otherwise TOFLAG stays
                            ' 0 and only From prints.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                r("TO") = gFrmプリント範囲.txt日付To.Text
                                r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(r)
                        End If

                    ' Only items 1, 6, 7, 8 and 19 have a 自由選択 block. For every other item, a flag
                    ' of 10 or 11 adds no row.
                    Case 4 '大分類
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt大分類From.Text
                            r("TO") = gFrmプリント範囲.txt大分類To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 5 '中分類
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt分類From.Text
                            r("TO") = gFrmプリント範囲.txt分類To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 6 '小分類
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt部門From.Text
                            r("TO") = gFrmプリント範囲.txt部門To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                        '自由指定
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow

                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = "自由選択"
                            r("TO") = ""
                            r("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 7
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            r("TO") = gFrmプリント範囲.txt仕入先To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                        '自由指定
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow

                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = "自由選択"
                            r("TO") = ""
                            r("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 8
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            r("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                        '自由指定
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow

                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = "自由選択"
                            r("TO") = ""
                            r("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    Case 9
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt商品From.Text
                            r("TO") = gFrmプリント範囲.txt商品To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 10
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt得意先From.Text
                            r("TO") = gFrmプリント範囲.txt得意先To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 11
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt担当者From.Text
                            r("TO") = gFrmプリント範囲.txt担当者To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 12
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            r("TO") = gFrmプリント範囲.txtクラスTo.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 13
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt委託From.Text
                            r("TO") = gFrmプリント範囲.txt委託To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 14
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            r("TO") = gFrmプリント範囲.txtレポートTo.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 15
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            r("TO") = gFrmプリント範囲.txtレジTo.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 16     '品番
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt品番From.Text
                            r("TO") = gFrmプリント範囲.txt品番to.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 17     'カラー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            r("TO") = gFrmプリント範囲.txtカラーTo.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 18     'サイズ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            r("TO") = gFrmプリント範囲.txtサイズTo.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 19     '季節
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt季節From.Text
                            r("TO") = gFrmプリント範囲.txt季節To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                        '自由指定
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow

                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = "自由選択"
                            r("TO") = ""
                            r("TOFLAG") = 0

                            dtbTitle.Rows.Add(r)
                        End If

                    ' Items 20 to 23 differ only in which pair of date boxes they read, and each
                    ' adds a row only when its flag is 1.
                    Case 20     '年月日
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt年月日From.Text
                            r("TO") = gFrmプリント範囲.txt年月日To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 21     '年月日
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            r("TO") = gFrmプリント範囲.txt年月日２To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 22     '年月日
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            r("TO") = gFrmプリント範囲.txt年月日３To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If

                    Case 23     '年月日
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            r = dtbTitle.NewRow
                            r("POSY") = .gudt項目Data(i).mintPosY
                            r("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            r("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            r("TO") = gFrmプリント範囲.txt年月日４To.Text
                            r("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(r)
                        End If
                End Select
            End With

        Next
    End Sub

    '******************************************************************************
    '機能       : Sub検索条件設定
    '引数       : dtbTitle  表示するDataTable
    '           : intmax    印字している行
    '返り値     : None
    '機能説明   : 帳票左上の抽出条件を表示的にセットする。
    '******************************************************************************
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim intCnt As Integer
        ' intmax is the last row index from Sub検索条件格納. When it is -1 (no criteria), the loop body
        ' never runs and every slot keeps its layout state.
        For intCnt = 0 To intmax
            ' The row is read before the Select, so an intmax above Rows.Count - 1 throws
            ' IndexOutOfRangeException, even for indexes with no slot.
            Dim r As DataRow = dtbTitle.Rows(intCnt)
            ' Only indexes 0–9 have a slot (lbl1 to lbl10). Rows from index 10 on are read but not
            ' shown, so at most ten criteria print, in POSY order.
            Select Case intCnt
                Case 0
                    ' "Kara" and To are shown only when TOFLAG is 1. Otherwise they keep their
                    ' layout visibility.
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        Me.lbl1To.Text = CStr(r("TO"))
                    End If
                    ' For a filled slot, NAME and FROM are shown every time. Only To and its Kara
                    ' label depend on TOFLAG.
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = CStr(r("NAME"))
                    Me.lbl1From.Text = CStr(r("FROM"))
                Case 1
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = CStr(r("TO"))
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = CStr(r("NAME"))
                    Me.lbl2From.Text = CStr(r("FROM"))
                Case 2
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = CStr(r("TO"))
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = CStr(r("NAME"))
                    Me.lbl3From.Text = CStr(r("FROM"))
                Case 3
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = CStr(r("TO"))
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = CStr(r("NAME"))
                    Me.lbl4From.Text = CStr(r("FROM"))
                Case 4
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = CStr(r("TO"))
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = CStr(r("NAME"))
                    Me.lbl5From.Text = CStr(r("FROM"))
                Case 5
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = CStr(r("TO"))
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = CStr(r("NAME"))
                    Me.lbl6From.Text = CStr(r("FROM"))
                Case 6
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = CStr(r("TO"))
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = CStr(r("NAME"))
                    Me.lbl7From.Text = CStr(r("FROM"))
                Case 7
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = CStr(r("TO"))
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = CStr(r("NAME"))
                    Me.lbl8From.Text = CStr(r("FROM"))
                Case 8
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = CStr(r("TO"))
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = CStr(r("NAME"))
                    Me.lbl9From.Text = CStr(r("FROM"))
                Case 9
                    If CInt(r("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = CStr(r("TO"))
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = CStr(r("NAME"))
                    Me.lbl10From.Text = CStr(r("FROM"))
            End Select
        Next
    End Sub

End Class
