' Builds a supplier-by-store purchase listing through a modal print-range dialog. On Load the form
' opens or borrows the shared Oracle connection and hands it to the helper objects. It copies the
' initial settings into module globals, reads or creates the Shift_JIS XML screen definition,
' splits its comma strings into item, checkbox, radio and header arrays, and creates two in-memory
' tables. On Shown it sets up the dialog, attaches that dialog's events to the handlers here and
' waits on it. F5–F8 validate the input, run the detail-summary dialog for three periods in both
' the current and the previous year, merge the rows into gdtbMain, compute ratios and send the
' result to print, PDF or CSV.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports System.IO
Imports System.Xml.Serialization


Imports MT2351.ModMT2351_Main

Public Class mFrmMT2351
    '=========================================================================================
    '   クラス処理(MT2351)
    'スーパー統合　仕入先店舗別仕入一覧表
    '   ST  : 2013/09/06
    '
    '=========================================================================================

#Region "フィールド"
    ''' <summary>
    ''' True only when this form opened the connection itself in Load; FormClosed closes the
    ''' connection only in that case, so a connection that was already open is left open.
    ''' </summary>
    Dim mblnDBOpen As Boolean

    ''' <summary>
    ''' Path relative to the startup folder; subXml_画面定義_Read prefixes it with gstrAPL_PATH, and
    ''' Shown also passes it to the print-range dialog.
    ''' </summary>
    Dim mstr画面定義_File As String = "\INI\MT2351_仕入先店舗別仕入一覧表.xml"

    ''' <summary>
    ''' Full path built from gstrAPL_PATH and mstr画面定義_File; the same path is used both to read the
    ''' definition and to write the default one.
    ''' </summary>
    Dim mstrXml画面定義_File As String       'XML画面定義ファイル名
    ''' <summary>
    ''' The same encoding is used for reading and for writing, so a file created by subXML_NoFile
    ''' reads back with the same Japanese text.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Holds every definition string after deserialization; XmlData is a Structure, so until the
    ''' file is read or subXML_NoFile runs, each field is Nothing.
    ''' </summary>
    Public mXml画面定義 As XmlData
    ''' <summary>
    ''' One serializer for XmlData, reused for both Deserialize in subXml_画面定義_Read and Serialize in
    ''' subXML_NoFile.
    ''' </summary>
    Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Set to gdtbMain's row count at the end of Fncデータ取得実行; a value of 0 makes the retrieval
    ''' report "no data" and fail.
    ''' </summary>
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

    Dim mTxtBox As NnsTextBox.NnsTextBox 'テキストボックス

    Dim mintTag As Integer

    ''' <summary>
    ''' Raw command-line text from Command(); subＣｏｍｍａｎｄ項目定義変換処理 splits it on commas into
    ''' gudtCommandData(1)..(5).
    ''' </summary>
    Dim mstrCommand As String

    ''' <summary>
    ''' Last item number seen by gFrmプリント範囲_Got; starts at 0, and a Got event for the same item
    ''' again returns at once.
    ''' </summary>
    Dim mintBakGot_e As Integer

    Dim mblnBumonFree_Get As Boolean = False
    Dim mblnMakerFree_Get As Boolean = False
    Dim mblnkisetFree_Get As Boolean = False
#End Region

#Region "Main処理"
    '=========================================================================================
    '●　Main処理
    '=========================================================================================
    <STAThread()> _
    Public Shared Sub Main()
        '** アプリケーションの実行 **
        Application.Run(New mFrmMT2351)
    End Sub

#End Region

#Region "FORM LOAD EVENT"
    '=========================================================================================
    'END処理　FORM　CLOSEDEVENT
    '=========================================================================================
    Private Sub mFrmMT2351_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '初期設定データをXMLへ更新する。
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' Staff number is stored as five zero-padded digits (42 becomes "00042") and the staff
        ' level as one digit; these and the last CSV path are the only settings written back, and
        ' they are set before psb共通終了 is called.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        ' gstrIniCSV_WRITE_PATHLast is updated by subＣＳＶ書出処理 only after a complete CSV write, so
        ' the folder saved here is the last one that succeeded.
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '共通の終了処理を実行する。
        gobjCommDB.psb共通終了()

        'DBの終了処理を実行する。
        If mblnDBOpen Then
            ' Closes the connection only when Load opened it here; when Load found mcnnMate
            ' already open, mblnDBOpen is False and the connection is not touched.
            gobjCommDB.mcnnMate.Close()
        End If

        ' References are cleared after psb共通終了 and the connection close; gobjCommDB must still be
        ' set when those two calls run.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBunri = Nothing
        gobjDBnri = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSiire = Nothing
        gobjSyohn = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
        gobjSNAME = Nothing
    End Sub

    '=========================================================================================
    '　処理概要：初期処理
    '　関 数 名：mFrmMT2351_Load
    '　処理説明：初期処理を行う
    '=========================================================================================
    Private Sub mFrmMT2351_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '===========================================================================================
        '初期処理
        '===========================================================================================
        gstrVER = "Ver " & Me.ProductVersion

        '即実行ファイルのカレントフォルダを取得する。
        gstrAPL_PATH = Application.StartupPath

        'パス情報を取得する
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '共通処理開始
        If Not gobjCommDB.pfc共通開始() Then
            ' End stops the program at once, so nothing after this point in Load runs when common
            ' start-up fails.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'DBオープン
        If mcnnMate.State = ConnectionState.Closed Then
            ' The connection is opened only when the module-level mcnnMate is closed; otherwise
            ' the already open connection is reused.
            If Not gobjCommDB.pfcDBOpen() Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If

            ' The connection opened by the common object becomes the module-level one, and this
            ' form records that it owns it.
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            ' Reuse path: the common object is pointed at the open connection and ownership stays
            ' false, so FormClosed leaves it open.
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        'クラスにDB接続オブジェクトをセットし、DBをオープンする
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate

        ' Each helper object and dialog receives the same connection object, so all queries in
        ' this program run over the one connection chosen above.
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate

        gobjDBnri.mcnnMate = gobjCommDB.mcnnMate

        gobjTanto.mcnnMate = gobjCommDB.mcnnMate

        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        gobjSiire.mcnnMate = gobjCommDB.mcnnMate

        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        ' The summary-detail dialog takes the connection through a field named gcnnMate rather
        ' than mcnnMate.
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate

        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate

        'クラスにCommonクラスのインスタンスをセット
        gobjTenpo.mobjcommDB = gobjCommDB

        ' Helpers that look up messages or common data get the same common object instance that
        ' Load set up, not a new one.
        gobjBunri.mobjcommDB = gobjCommDB

        gobjDBnri.mobjcommDB = gobjCommDB

        gobjTanto.mobjcommDB = gobjCommDB

        gobjSiire.mobjcommDB = gobjCommDB

        gobjSyohn.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        gobjSNAME.mobjcommDB = gobjCommDB
        '=========================================================================================
        'プログラムID、名称、サブタイトルセット
        '=========================================================================================

        '起動時間を取得する
        gobjCommDB.pfcGetSysdate()
        ' Start date and time taken from the database clock; both are replaced further down in
        ' this method by values from the local clock.
        gIntSTART_Date = gobjCommDB.mintSYSDATE
        gIntSTART_Time = gobjCommDB.mintSYSDATE_Time

        '=========================================================================================
        'メニュー呼出より起動された時の設定値
        '=========================================================================================

        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Copies each initial setting into a module global; later code reads only the globals, and
        ' FormClosed writes back just the staff number, the staff level and the last CSV path.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast

        ' When this flag is 1, subＣＳＶ書出処理 offers the last used CSV folder; any other value offers
        ' the fixed CSV folder.
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        ' The value 99999 means no fixed store; any other value makes sub集計明細_共通項目作成 and
        ' Fncデータ取得実行 restrict the store range to that single store.
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        ' When this is 1, the CSV header and each CSV row get an extra cost-amount column for each
        ' of the three periods.
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        '=========================================================================================
        '単品商品名称
        '=========================================================================================
        gintSyohnTenpoLock = 0
        ' Looks up the other-name record keyed by company, main code 999 and sub code 40;
        ' gintSyohnTenpoLock stays 0 when the lookup fails.
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get() Then
                ' CInt rounds the decimal VALUE1 to the nearest integer, with halves going to the
                ' even number (2.5 becomes 2, 3.5 becomes 4).
                gintSyohnTenpoLock = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        '=========================================================================================
        'コマンドライン引数取得
        '=========================================================================================
        mstrCommand = Command()


        '=========================================================================================
        'XML定義ファイル読込
        '=========================================================================================
        Call subXml_画面定義_Read()
        ' The rest of Load depends on the definition arrays; stopping here keeps the shared setup
        ' below from running on a form that is already closing.
        If Me.IsDisposed Then Exit Sub    '読込エラーで終了済み

        '======================================================
        'システムクラスMDC残応当てる処
        '======================================================

        gobjSystm.subシステム_Clear_All()
        ' The system record is cleared, keyed by company and read into mudtSYSTM(0); its fiscal
        ' start and closing day are then handed to the date-management object with the week start
        ' day.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        ' If fncシステム_get finds no record, these values are whatever subシステム_Clear_All left in
        ' mudtSYSTM(0).
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        '起動時間を取得する
        gIntSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        ' Local clock values: a time of 14:05:09 formats as "140509" and converts to 140509; the
        ' date is built the same way from "yyyyMMdd".
        gIntSTART_Time = CInt(Format(Now, "HHmmss"))

        'Main処理用データテーブル設定
        Call subMainDataTable_Set()

        'Ｎｓ名称データテーブル設定
        Call subSNAMEDataTable_Set()

    End Sub
#End Region

#Region " Shown Event"
    ''' <summary>
    ''' Runs after Load; it prepares the print-range dialog, shows it modally and closes this form
    ''' when the dialog returns, so the program lasts only as long as that dialog.
    ''' </summary>
    Private Sub FrmMT2351_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Me.IsDisposed Then Exit Sub    'Load で終了済み(Mono は Shown を起こす)
        With gFrmプリント範囲
            ' Each event of the dialog is routed to the matching handler below; the handlers reach
            ' the dialog through the same global gFrmプリント範囲.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go '20070628①
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            ' Gives the dialog the same relative definition path this form used.
            .mstr画面定義_File = mstr画面定義_File

            ' Assigning an array after the ReDim makes the dialog's field refer to the module's
            ' own array, so later changes through either name, such as the default checks set
            ' below, are seen by both.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)

            '項目ｸﾞﾙｰﾌﾟXMLデータ作成
            .gudt項目Data = gudt項目Data

            '画面ヘッダータイトル設定
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            ' The caption is the program ID followed by the title with every full-width and
            ' half-width space removed; the title comes from Memo1 of item 0 with trailing spaces
            ' trimmed.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            .CntHP.mcntHP_Init()

            ' Header slots 0–8 hold title, company name, version and the store, terminal and staff
            ' labels with their numbers; "####0" prints 42 as "42".
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrIni名称
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' Slot 11 is set only when the definition names a printer; a blank or all-space name
            ' leaves it as mcntHP_Init left it.
            If Len(Trim(mXml画面定義.Xmlプリンター)) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            .CntFP.mcntFP_Init()

            'F1・F3・F5・F6・F7・F8
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(1) = Color.Black
            .CntFP.mcntFPcolFColor(3) = Color.Red
            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            '再分析(F4非表示の場合)
            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            'F12
            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = System.Drawing.Color.White
            .CntFP.mcntFPcolFColor(12) = System.Drawing.Color.Black

            'F1・F5
            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(13) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolBColor(17) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(13) = System.Drawing.Color.Black
            .CntFP.mcntFPcolFColor(17) = System.Drawing.Color.Black


            Dim i As Integer
            ' Copies the enable flags 1–24 into the dialog's Fkey array; several of these are then
            ' overridden by the explicit assignments below.
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next

            ' Across this file, mode 1 of cntsubFP_Disp redraws the keys, mode 5 shows
            ' mcntFPstrMsg, and mode 6 shows the progress values in mcntFPintPbar.
            .CntFP.cntsubFP_Disp(1)

            ' Clears the cancel flag so the first focus-out event is handled normally by
            ' gFrmプリント範囲_Lost.
            .mblnChk_Cancel = False

            ' The header is redrawn with the staff number zero-padded to five digits (42 becomes
            ' "00042"), replacing the "####0" form set above.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' These are the key states the dialog actually starts with: F1, F3, F5–F8, F13 and F17
            ' on, F12 off; subFkey_Function applies them.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()

            '============================================================================
            '引数無しの場合・・抽出条件・印字条件初期表示
            '============================================================================
            Call subCommand_処理()

            '抽出項目
            .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
            .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = True
            .gudtチェックボックス項目Data(1).mblnchkNm3_Chk = True

            '印字項目
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True

            '期間指定
            .gudtラジオボックス項目Data(2).mblnchkNm3_Chk = True

            ' Set just before ShowDialog so the dialog sees the flag when it opens.
            .gblnSNAME_Home_get = True

            ' Blocks until the dialog closes; F1 in gFrmプリント範囲_Out closes both the dialog and this
            ' form, and any other close returns here.
            .ShowDialog()
            ' F1 is not the only way to close the dialog: the staff number set with F13 is kept either way.
            glngIni担当者 = .glngIni担当者

            Me.Enabled = True   'Mono closes no disabled form
            Me.Close()

        End With
    End Sub
#End Region

#Region "COMMAND処理"
    ''' <summary>
    ''' Sets the processing type from the first command-line field, which subXml_to_項目Data stored
    ''' during Load, before Shown calls this.
    ''' </summary>
    Private Sub subCommand_処理()

        If gudtCommandData(1).mstrConnand = "" Then
            '処理タイプ指定なし
            gint処理タイプ = 0
        Else
            ' Val reads the leading number and ignores the rest: "3abc" gives 3, "abc" gives 0,
            ' and CInt then rounds "2.6" to 3.
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If
    End Sub
#End Region

#Region " XML画面定義ファイル処理"

#Region " コンストラクタ"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
#End Region

#Region " XML画面定義ファイル処理"

    '=========================================================================================
    '　処理概要：XML画面定義ファイル処理
    '　関 数 名：subXml_画面定義_Read()
    '　処理説明：XML定義ファイルが存在していなければ作成する
    '=========================================================================================
    Private Sub subXml_画面定義_Read()

        ' The definition path is the startup folder followed by the relative path held in
        ' mstr画面定義_File.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        ' An existing file is deserialized and converted; a missing file is replaced by the
        ' built-in defaults, written out, and then converted the same way.
        If File.Exists(mstrXml画面定義_File) Then
            Dim stmReader As StreamReader = Nothing
            Try
                ' The reader uses Shift_JIS so the Japanese captions in the file decode the same
                ' way they were written.
                stmReader = New StreamReader(mstrXml画面定義_File, Shift_JIS)

                '逆シリアル化し、XmlDataクラスにキャストする
                mXml画面定義 = CType(serializer.Deserialize(stmReader), XmlData)

                '終了処理
                stmReader.Close()

                '読み込んだXML設定データを変換する
                Call subXml_to_項目Data()

            Catch err As Exception
                'XML画面定義ファイルを読込中にエラーが発生しました。プログラムを終了します。
                With gobjCommDB
                    ' Message 90 is shown for any exception in the Try, including index or
                    ' conversion errors raised by subXml_to_項目Data when a definition string has
                    ' too few or non-numeric fields.
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                '終了処理（開けなかった場合は閉じるものがない）
                If stmReader IsNot Nothing Then stmReader.Close()
                Me.Enabled = True   'Mono closes no disabled form
                Me.Close()
            End Try
        Else
            '「XMLファイルが存在しません。」メッセージ表示
            Call subXML_NoFile()

            Call subXml_to_項目Data()
        End If

    End Sub

    ''' <summary>
    ''' Fills every definition field with a built-in default and writes the result to the definition
    ''' file, which is then the file read on the next start.
    ''' </summary>
    Private Sub subXML_NoFile()

        ' The Xml名称 string is a column legend for the item strings below; subXml_to_項目Data never
        ' converts it.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,仕入先店舗別仕入一覧表                                        ,                  ,"
        ' Item strings start with a "Dummy" field at index 0, so sub各項目定義変換処理 reads Name at 1,
        ' Flag at 2, Key at 3, …, range flag at 12, InitFrom and InitTo at 13–14, MaxByte at 15,
        ' CopyFlag at 16 and Memo1–2 at 17–18.
        mXml画面定義.Xml店舗 = "Dummy,店舗*: 　　　　,0001,003,0220,0220,0003,0001,0003,00001,0000,部署                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0110,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0180,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000010,00000000,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0270,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0370,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*: 　　 　 ,0000,006,0220,0270,0000,0000,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        ' Supplier item: Flag 1, range flag 1, initial range 0 to 999999 and 6 input bytes; 999999
        ' is also the upper bound that sub集計明細_共通項目作成 treats as the full range.
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0001,007,0220,0120,0001,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*: ,0000,008,0220,0260,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,ブランドを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0260,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        ' The initial From value contains leading spaces before -100; CLng in sub各項目定義変換処理 accepts
        ' them and stores -100.
        mXml画面定義.Xmlレポート = "Dummy,対象在庫 : ,0000,015,0220,0400,0000,0000,0999,00001,0000,対象在庫　　          ,000000001,         -100,0000000099999,0000000005,00000000,対象在庫数を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' The product-number item has a blank From and letters in To; that is why sub各項目定義変換処理
        ' keeps index 16 as strings instead of calling CLng.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,払出店舗*: 　,0000,021,0220,0170,0000,0000,1331,00001,0000,店舗　　              ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,入庫店舗*:   ,0000,021,0220,0345,0000,0000,1331,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0160,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        ' The purchase-period item has Flag 0 here, so sub各項目定義変換処理 also forces its range flag to
        ' 0.
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml店舗１ = "Dummy,入庫部署*:   ,0000,003,0220,0395,0000,0000,0003,00001,0000,部署                  ,000000001,0000000000000,0000000099999,0000000005,00000001,入庫部署を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xmlテンダー = "Dummy,テンダー*: ,0000,003,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"

        ' Checkbox strings: index 1 is the use flag, 2 the group caption, 3–6 position and size,
        ' then eight groups of flag, X, Y and caption at 7–38. This default has use flag 0.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント    ,220,520,600,062,1,100,024,部署別　,1,250,024,店舗別　,1,400,024,全店合計,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,050,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        ' Radio strings use the same layout as checkbox strings; the full-width space before Dummy
        ' sits in index 0, which is never read.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,レポート種別,220,450,600,062,1,100,024,分類別  ,1,250,024,大分類別,0,250,030,分類別  ,0,250,060,部門別  ,0,400,030,仕入先別,0,550,030,単品別(数量)    ,0,550,060,単品別(金額),0,040,205,粗利益額,"
        ' Radio group 2 also has use flag 0 in this default, so SubRBox_CBox_Set leaves
        ' gintRbn2_Type at 0 for it.
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日  次  ,1,040,080,週      ,1,040,120,月  次  ,1,040,160,４半期  ,1,040,200,年  次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

        ' Header A fields 1–10 feed fncCSV_Write_Title: 1 supplier, 2–4 day/week/month labels, 5–6
        ' store code and name, 7 quantity, 8 amount, 9 and 10 the two ratio labels.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,仕入先,日仕入,週仕入,月仕入,店舗,店舗名称,仕入点数,仕入金額,前年比,予算対比,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' sub帳票ヘッダー項目定義変換処理 reads indices 1–30, so every header string needs at least 31
        ' comma-separated fields even when they are empty.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""

        'Serialize()メソッドメソッドの第2引数で渡したクラスをXMLに変換し、
        'StreamWriterオブジェクトのWrite()メソッドで書き込む
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub

    '=========================================================================================
    '　処理概要：XML設定データから画面定義項目Groupへ変換
    '　関 数 名：subXml_to_項目Data()
    '　処理説明：XML設定データから画面定義項目Groupへ変換処理を行う
    '=========================================================================================
    Private Sub subXml_to_項目Data()

        gudt項目Data(0).mintHome = 14

        'タイトル項目
        Dim strData() As String = Split(mXml画面定義.Xmlタイトル, ",")
        ' Items 0–24 go to gudt項目Data in the order of the XmlData fields; index 16 is the product
        ' number that is kept as text.
        Call sub各項目定義変換処理(strData, 0)

        '店舗項目
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 1)

        '年月項目
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, 2)

        '日付項目
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, 3)

        '大分類項目
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, 4)

        '分類項目
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, 5)

        '部門項目
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, 6)

        '仕入先項目
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, 7)

        'メーカー
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, 8)

        '商品
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, 9)

        '得意先
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, 10)

        '担当者
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, 11)

        'クラス
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, 12)

        '委託区分
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, 13)

        'レポート
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, 14)

        'レジ
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, 15)

        '品番
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, 16)

        'カラー
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, 17)

        'サイズ
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, 18)

        '季節
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, 19)

        '年月日
        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, 20)

        '年月日２
        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, 21)

        '年月日３
        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, 22)

        '年月日４
        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, 23)

        '年月日５
        strData = Split(mXml画面定義.Xml年月日５, ",")
        Call sub各項目定義変換処理(strData, 24)

        '店舗１項目
        strData = Split(mXml画面定義.Xml店舗１, ",")
        ' Slots 25 and 26 are not filled here; the second store item goes to slot 27, which
        ' sub集計明細_共通項目作成 reads, and tender goes to slot 28.
        Call sub各項目定義変換処理(strData, 27)

        'テンダー項目
        strData = Split(mXml画面定義.Xmlテンダー, ",")
        Call sub各項目定義変換処理(strData, 28)
        '----------------------------------------
        'チェックボックス情報
        '----------------------------------------
        'チェックボックス
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Checkbox and radio groups and report headers fill slots from 1 upward; slot 0 of those
        ' arrays is never filled here.
        Call subチェックボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, 2)

        '----------------------------------------
        'ラジオボックス情報
        '----------------------------------------
        'ラジオボックス
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, 3)

        '----------------------------------------
        '帳票ヘッダー情報
        '----------------------------------------
        '帳票ヘッダーA
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 1)

        '帳票ヘッダーB
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 2)

        '帳票ヘッダーC
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 3)

        '帳票ヘッダーD
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 4)

        ' The printer name from the definition is also kept in a global; Shown reads the same
        ' value from mXml画面定義 for the header.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'Command項目定義
        strData = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    '=========================================================================================
    '　処理概要：チェックボックス定義変換画面定義項目Groupへ変換
    '　関 数 名：subチェックボックス定義変換処理
    '　処理説明：チェックボックス定義変換画面定義項目Groupへ変換処理を行う
    '=========================================================================================
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' With Option Strict Off the string fields convert implicitly: "0220" becomes 220 and the
        ' flag "1" becomes True, "0" False. A string with fewer than 39 fields raises an index
        ' error here.
        With gudtチェックボックス項目Data(intI)
            .mintFlag = strData(1)            '使用区分
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)

            .mblnchkNm1Flag = strData(7)           'チェックフラグ
            .mintchkNm1_X = strData(8)       '名称開始座標Ｘ
            .mintchkNm1_Y = strData(9)       '名称開始座標Ｙ
            ' Only the eight checkbox captions are trimmed; the group caption in index 2 keeps its
            ' padding.
            .mstrchkNm1 = strData(10).Trim    '名称
            .mblnchkNm2Flag = strData(11)           'チェックフラグ
            .mintchkNm2_X = strData(12)       '名称開始座標Ｘ
            .mintchkNm2_Y = strData(13)       '名称開始座標Ｙ
            .mstrchkNm2 = strData(14).Trim    '名称

            .mblnchkNm3Flag = strData(15)           'チェックフラグ
            .mintchkNm3_X = strData(16)       '名称開始座標Ｘ
            .mintchkNm3_Y = strData(17)       '名称開始座標Ｙ
            .mstrchkNm3 = strData(18).Trim    '名称

            .mblnchkNm4Flag = strData(19)           'チェックフラグ
            .mintchkNm4_X = strData(20)       '名称開始座標Ｘ
            .mintchkNm4_Y = strData(21)       '名称開始座標Ｙ
            .mstrchkNm4 = strData(22).Trim    '名称

            .mblnchkNm5Flag = strData(23)           'チェックフラグ
            .mintchkNm5_X = strData(24)       '名称開始座標Ｘ
            .mintchkNm5_Y = strData(25)       '名称開始座標Ｙ
            .mstrchkNm5 = strData(26).Trim    '名称

            .mblnchkNm6Flag = strData(27)           'チェックフラグ
            .mintchkNm6_X = strData(28)       '名称開始座標Ｘ
            .mintchkNm6_Y = strData(29)       '名称開始座標Ｙ
            .mstrchkNm6 = strData(30).Trim    '名称

            .mblnchkNm7Flag = strData(31)           'チェックフラグ
            .mintchkNm7_X = strData(32)       '名称開始座標Ｘ
            .mintchkNm7_Y = strData(33)       '名称開始座標Ｙ
            .mstrchkNm7 = strData(34).Trim    '名称

            .mblnchkNm8Flag = strData(35)           'チェックフラグ
            .mintchkNm8_X = strData(36)       '名称開始座標Ｘ
            .mintchkNm8_Y = strData(37)       '名称開始座標Ｙ
            .mstrchkNm8 = strData(38).Trim    '名称

        End With
    End Sub
    '=========================================================================================
    '　処理概要：ラジオボックス定義変換画面定義項目Groupへ変換
    '　関 数 名：subラジオボックス定義変換処理
    '　処理説明：ラジオボックス定義変換画面定義項目Groupへ変換処理を行う
    '=========================================================================================
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Same 39-field layout and implicit conversions as the checkbox converter, writing into
        ' the radio array.
        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)            '使用区分
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)

            .mblnchkNm1Flag = strData(7)           'チェックフラグ
            .mintchkNm1_X = strData(8)       '名称開始座標Ｘ
            .mintchkNm1_Y = strData(9)       '名称開始座標Ｙ
            .mstrchkNm1 = strData(10).Trim    '名称
            .mblnchkNm2Flag = strData(11)           'チェックフラグ
            .mintchkNm2_X = strData(12)       '名称開始座標Ｘ
            .mintchkNm2_Y = strData(13)       '名称開始座標Ｙ
            .mstrchkNm2 = strData(14).Trim    '名称

            .mblnchkNm3Flag = strData(15)           'チェックフラグ
            .mintchkNm3_X = strData(16)       '名称開始座標Ｘ
            .mintchkNm3_Y = strData(17)       '名称開始座標Ｙ
            .mstrchkNm3 = strData(18).Trim    '名称

            .mblnchkNm4Flag = strData(19)           'チェックフラグ
            .mintchkNm4_X = strData(20)       '名称開始座標Ｘ
            .mintchkNm4_Y = strData(21)       '名称開始座標Ｙ
            .mstrchkNm4 = strData(22).Trim    '名称

            .mblnchkNm5Flag = strData(23)           'チェックフラグ
            .mintchkNm5_X = strData(24)       '名称開始座標Ｘ
            .mintchkNm5_Y = strData(25)       '名称開始座標Ｙ
            .mstrchkNm5 = strData(26).Trim    '名称

            .mblnchkNm6Flag = strData(27)           'チェックフラグ
            .mintchkNm6_X = strData(28)       '名称開始座標Ｘ
            .mintchkNm6_Y = strData(29)       '名称開始座標Ｙ
            .mstrchkNm6 = strData(30).Trim    '名称

            .mblnchkNm7Flag = strData(31)           'チェックフラグ
            .mintchkNm7_X = strData(32)       '名称開始座標Ｘ
            .mintchkNm7_Y = strData(33)       '名称開始座標Ｙ
            .mstrchkNm7 = strData(34).Trim    '名称

            .mblnchkNm8Flag = strData(35)           'チェックフラグ
            .mintchkNm8_X = strData(36)       '名称開始座標Ｘ
            .mintchkNm8_Y = strData(37)       '名称開始座標Ｙ
            .mstrchkNm8 = strData(38).Trim    '名称


        End With
    End Sub

    '=========================================================================================
    '　処理概要：各項目定義変換画面定義項目Groupへ変換
    '　関 数 名：sub各項目定義変換処理
    '　処理説明：各項目定義変換画面定義項目Groupへ変換処理を行う
    '=========================================================================================
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Field strings convert implicitly to the item's numeric members; for the default store
        ' item, "0001" gives Flag 1 and "0220" gives X 220.
        With gudt項目Data(intI)

            .mstrName = strData(1)            '名称
            .mintFlag = strData(2)            '使用区分
            .mintKey = strData(3)             'キー情報
            .mintPosX = strData(4)            '開始座標Ｘ
            .mintPosY = strData(5)            '開始座標Ｙ
            .mintIndex = strData(6)           'タブ順序
            .mintTabStop = strData(7)         'タブストップ
            .mintHome = strData(8)            'ホームポジション
            .mintOrder = strData(9)           '入力制御順序
            .mintNoteFlag = strData(10)       '注釈表示フラグ
            .mstrNoteContents = strData(11)   '注釈内容
            ' The range partner is kept only when Flag is exactly 1; with Flag 0, 10 or 11 it is
            ' forced to 0, and the range code then copies From into To.
            If .mintFlag = 1 Then
                .mintToTxtFlag = strData(12)   '範囲指定　～時の相手項目
            Else
                .mintToTxtFlag = 0  '範囲指定　～時の相手項目
            End If
            ' Item 16 keeps its bounds as text, with only the To value trimmed; every other item's
            ' bounds go through CLng, so "0000000099999" becomes 99999.
            If intI = 16 Then
                .mstrInitFrom = strData(13)         '初期表示（開始）
                .mstrInitTo = strData(14).Trim         '初期表示（終了）
            Else
                .mlngInitFrom = CLng(strData(13))         '初期表示（開始）
                .mlngInitTo = CLng(strData(14))         '初期表示（終了）
            End If

            .mintNnsMaxByte = strData(15)       '入力可能桁数
            .mintCopyFlag = strData(16)       'コピーフラグ
            .mstrMemo1 = strData(17)           'メモ１
            .mstrMemo2 = strData(18)           'メモ２

        End With
    End Sub

    '=========================================================================================
    '　処理概要：Ｃｏｍｍａｎｄ処理
    '　関 数 名：subＣｏｍｍａｎｄ項目定義変換処理
    '　処理説明：Ｃｏｍｍａｎｄ定義変換処理を行う
    '=========================================================================================
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        ' Fields 0–4 of the command line go to gudtCommandData(1)..(5); extra fields are ignored,
        ' and entries for missing fields keep their previous values.
        For intI As Integer = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0                  '検索条件
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1                  '印字条件
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2                  '表示条件
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3                  '帳票形式
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4                  '上位指定４項目
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next

    End Sub

    '=========================================================================================
    '　処理概要：帳票ヘッダー項目定義変換画面定義項目Groupへ変換
    '　関 数 名：sub帳票ヘッダー項目定義変換処理
    '　処理説明：帳票ヘッダー項目定義変換画面定義項目Groupへ変換処理を行う
    '=========================================================================================
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Copies header fields 1–30 unchanged (not trimmed) into one of the four header slots.
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)            'ヘッダー項目１
            .mstrHeaderNm2 = strData(2)            'ヘッダー項目２
            .mstrHeaderNm3 = strData(3)            'ヘッダー項目３
            .mstrHeaderNm4 = strData(4)            'ヘッダー項目４
            .mstrHeaderNm5 = strData(5)            'ヘッダー項目５

            .mstrHeaderNm6 = strData(6)            'ヘッダー項目６
            .mstrHeaderNm7 = strData(7)            'ヘッダー項目７
            .mstrHeaderNm8 = strData(8)            'ヘッダー項目８
            .mstrHeaderNm9 = strData(9)            'ヘッダー項目９
            .mstrHeaderNm10 = strData(10)            'ヘッダー項目１０

            .mstrHeaderNm11 = strData(11)            'ヘッダー項目１１
            .mstrHeaderNm12 = strData(12)            'ヘッダー項目１２
            .mstrHeaderNm13 = strData(13)            'ヘッダー項目１３
            .mstrHeaderNm14 = strData(14)            'ヘッダー項目１４
            .mstrHeaderNm15 = strData(15)            'ヘッダー項目１５

            .mstrHeaderNm16 = strData(16)            'ヘッダー項目１６
            .mstrHeaderNm17 = strData(17)            'ヘッダー項目１７
            .mstrHeaderNm18 = strData(18)             'ヘッダー項目１８
            .mstrHeaderNm19 = strData(19)             'ヘッダー項目１９
            .mstrHeaderNm20 = strData(20)             'ヘッダー項目２０

            .mstrHeaderNm21 = strData(21)             'ヘッダー項目２１
            .mstrHeaderNm22 = strData(22)             'ヘッダー項目２２
            .mstrHeaderNm23 = strData(23)             'ヘッダー項目２３
            .mstrHeaderNm24 = strData(24)             'ヘッダー項目２４
            .mstrHeaderNm25 = strData(25)             'ヘッダー項目２５

            .mstrHeaderNm26 = strData(26)             'ヘッダー項目２６
            .mstrHeaderNm27 = strData(27)             'ヘッダー項目２７
            .mstrHeaderNm28 = strData(28)             'ヘッダー項目２８
            .mstrHeaderNm29 = strData(29)             'ヘッダー項目２９
            .mstrHeaderNm30 = strData(30)             'ヘッダー項目３０

        End With

    End Sub

#End Region

#End Region

#Region "インプットマネージャーイベント"

    '=========================================================================================
    '　処理概要：ＴＸＴクリックイベント
    '　関 数 名：gFrmプリント範囲_TxtIn
    '　処理説明：処理項目選択時のクリックイベント
    '=========================================================================================
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        ' Every item number falls through to Case Else, which does nothing.
        Select Case e

            Case Else
                '処理無し

        End Select

    End Sub

    ''' <summary>
    ''' Raised by the dialog once it is shown: it redraws the header title and puts the cursor in
    ''' the supplier From box.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        With gFrmプリント範囲

            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            .txt仕入先From.Focus()

        End With
    End Sub

    ''' <summary>
    ''' Select Case True with only Case Else does nothing.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        With gFrmプリント範囲
            Select Case True

                Case Else

            End Select

        End With
    End Sub

    ''' <summary>
    ''' Every item number falls through to an empty Case Else.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e

                Case Else
            End Select

        End With
    End Sub

    '=========================================================================================
    '　処理概要：ＴＸＴフォーカスアウトイベント
    '　関 数 名：gFrmプリント範囲_Lost
    '　処理説明：処理項目選択時のフォーカスアウトイベント
    '=========================================================================================
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        ' Guards against events that arrive after FormClosed has set the global dialog reference
        ' to Nothing.
        If gFrmプリント範囲 Is Nothing Then
        Else
            With gFrmプリント範囲

                If Not .mblnChk_Cancel Then
                    Select Case e

                        Case Else

                    End Select
                End If

                ' The cancel flag is cleared after every focus-out, so a cancel set by the dialog
                ' suppresses only the next pass.
                .mblnChk_Cancel = False

            End With
        End If
    End Sub
    '=========================================================================================
    '　処理概要：ラジオボタンクリックイベント
    '　関 数 名：gFrmプリント範囲_Rbn1Chg
    '　処理説明：ラジオボタン１選択時のクリックイベント
    '=========================================================================================
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        ' Whichever radio in group 1 is chosen, focus goes back to the supplier From box.
        With gFrmプリント範囲
            Select Case e
                Case Is = 1

                Case Is = 2

                Case Is = 3

                Case Is = 4

                Case Is = 5

                Case Is = 6

            End Select

            .txt仕入先From.Focus()
        End With

    End Sub

    ''' <summary>
    ''' Same as group 1: no per-choice action, then focus returns to the supplier From box.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case Is = 1


                Case Is = 2

                Case Is = 3

                Case Is = 4


                Case Is = 5

                Case Is = 6

            End Select

            .txt仕入先From.Focus()
        End With

    End Sub
    ''' <summary>
    ''' None of the cases does anything, and focus is not moved for group 3.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case Is = 1

            Case Is = 2

            Case Is = 3

            Case Is = 4

            Case Is = 5

        End Select
    End Sub

    ''' <summary>
    ''' The checkbox group 1 cases do nothing; the checked states are read later by
    ''' SubRBox_CBox_Set.
    ''' </summary>
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case Is = 1

            Case Is = 2

            Case Is = 3

            Case Is = 4

            Case Is = 5

        End Select

    End Sub

    ''' <summary>
    ''' The checkbox group 2 cases do nothing; SubRBox_CBox_Set reads these boxes when a job runs.
    ''' </summary>
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case Is = 1

            Case Is = 2

            Case Is = 3

            Case Is = 4

            Case Is = 5

        End Select

    End Sub

    ''' <summary>
    ''' The last item number is remembered so repeated focus on the same item does no work.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        If mintBakGot_e = e Then
            Exit Sub
        End If

        mintBakGot_e = e

        With gFrmプリント範囲
            Select Case e

                Case Else


            End Select

        End With
    End Sub

#End Region

#Region "ファンクションイベント CSV書出処理(F8)"
    '=========================================================================================
    '　処理概要：ファンクションイベント CSV書出処理(F8)
    '　関 数 名：subＣＳＶ書出処理()
    '　処理説明：CSV書き出しを行う
    '=========================================================================================
    Private Sub subＣＳＶ書出処理()

        ' Flow: show message 26, fill the common object's title, path, name and filter, let
        ' pfcCSV_Write_Main act on them, then branch on its status (0 write, 1 cancelled, 2 name
        ' or place missing, others no data).
        Dim intStatus As Integer        'CSV書き出しステータス

        '処理中メッセージを表示する
        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示

        'CSV書出情報を設定
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' 1 offers the last successful folder; any other value offers the fixed CSV folder from
        ' the settings.
        If gintIniCSV_WRITE_Last = 1 Then           '1:Last選択の場合、最後に指定したフォルダを表示
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        ' File name is the title without spaces, "_", the program ID and ".csv"; for a title T and
        ' ID P this gives "T_P.csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        'CSV書出ファイル処理
        gobjCommDB.pfcCSV_Write_Main()

        intStatus = gobjCommDB.mintCSV_Write_Status

        '取得処理１(データの取得)
        Select Case intStatus
            Case 0
                '書き出し中メッセージを表示する
                With gobjCommDB
                    If .FncGET_MSG(26, 26) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                '上記セット後必ずcntsubFP_Dispをコールする
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示

                'CSV書出処理
                If Not fncCSV_Write_Head() Then
                ElseIf Not fncCSV_Write_Item() Then
                Else
                    '書き出し終了メッセージを表示する
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With

                    '上記セット後必ずcntsubFP_Dispをコールする
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示

                    'Command部のデータ書き込み
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                End If

            Case 1
                '「出力処理がキャンセルされました」
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示
            Case 2
                'ファイル名と書き出し場所を入力してください
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示
            Case Else
                '出力対象データがありません
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示
        End Select

    End Sub

    '=========================================================================================
    '　処理概要：ヘッダーデータのCSV書出処理
    '　関 数 名：fncCSV_Write_Head
    '　処理説明：ヘッダー内容のCSV書出処理(タイトル行)
    '=========================================================================================
    Private Function fncCSV_Write_Head() As Boolean

        Dim strWork As String           '作業用データ

        '帳票キーＩＤ，帳票名称を書き込む
        strWork = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        ' This is the only write call that passes False as the second argument; the title row and
        ' every data row pass True.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strWork) Then
            If Not fncCSV_Write_Title() Then
                ' Exit Function without a return value gives False, so a failed title row also
                ' stops fncCSV_Write_Item from running.
                Exit Function
            End If
        Else
            '書出処理でエラー発生
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            ' Also returns False after message 20, which blocks the data rows.
            Exit Function
        End If

        Return True

    End Function

    '=========================================================================================
    '　処理概要：タイトルのCSV書出処理
    '　関 数 名：fncCSV_Write_Title
    '　処理説明：タイトルのCSV書出処理(タイトル行)
    '=========================================================================================
    Private Function fncCSV_Write_Title() As Boolean

        Dim strTitleData As String      'タイトル行用データ
        Dim i As Integer

        ' Header row order must match the fields written by fncCSV_Write_Item: supplier code and
        ' name, store code and name, then per period quantity, optional cost amount, and the two
        ' ratios.
        strTitleData = ""
        i = 1
        '仕入先コードと名称
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 & ","
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 & "名称,"

        '店舗コードと名称
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 & ","
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 & ","

        ' The first block's date is read from gobj日付管理.mintStartDate after this call; the week and
        ' month blocks read their ranges from the same object without another call here.
        subDate_SET(0, 0)

        '前年同時期
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 & "_"
        ' The date integer is formatted digit by digit: 12345678 with "0000/00/00" prints
        ' "1234/56/78".
        strTitleData = strTitleData & Format(gobj日付管理.mintStartDate, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 & ","

        '前年同時期実績下代有
        If gintIni下代表示 = 1 Then
            strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 & "_"
            strTitleData = strTitleData & Format(gobj日付管理.mintStartDate, "0000/00/00") & "_"
            strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 & ","
        End If

        '前年同時期予算計
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 & "_"
        strTitleData = strTitleData & Format(gobj日付管理.mintStartDate, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 & ","

        '前年同時期前年比
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 & "_"
        strTitleData = strTitleData & Format(gobj日付管理.mintStartDate, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 & ","

        '今週
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 & "_"
        ' A week label looks like header 3, "_", start-end dates joined by "-", "_", then the
        ' quantity header.
        strTitleData = strTitleData & Format(gobj日付管理.mintStart週日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd週日付, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 & ","

        '今週実績下代込有
        If gintIni下代表示 = 1 Then
            strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 & "_"
            strTitleData = strTitleData & Format(gobj日付管理.mintStart週日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd週日付, "0000/00/00") & "_"
            strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 & ","
        End If

        '今週予算計
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 & "_"
        strTitleData = strTitleData & Format(gobj日付管理.mintStart週日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd週日付, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 & ","
        '今週予算比
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 & "_"
        strTitleData = strTitleData & Format(gobj日付管理.mintStart週日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd週日付, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 & ","

        '今月
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 & "_"
        strTitleData = strTitleData & Format(gobj日付管理.mintStart月日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd月日付, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 & ","

        '今月実績下代込有
        If gintIni下代表示 = 1 Then
            strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 & "_"
            strTitleData = strTitleData & Format(gobj日付管理.mintStart月日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd月日付, "0000/00/00") & "_"
            strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 & ","
        End If

        '今月予算計
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 & "_"
        strTitleData = strTitleData & Format(gobj日付管理.mintStart月日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd月日付, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 & ","
        '今月予算比
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 & "_"
        strTitleData = strTitleData & Format(gobj日付管理.mintStart月日付, "0000/00/00") & "-" & Format(gobj日付管理.mintEnd月日付, "0000/00/00") & "_"
        strTitleData = strTitleData & gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 & ","

        '書込み処理
        If Not gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTitleData) Then
            '書出処理でエラー発生
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

        Return True

    End Function

    '=========================================================================================
    '　処理概要：データのCSV書出処理
    '　関 数 名：fncCSV_Write_Item
    '　処理説明：データのCSV書出処理(明細行)
    '=========================================================================================
    Private Function fncCSV_Write_Item() As Boolean
        Dim blnCSV_Write As Boolean
        Dim intI As Integer
        Dim intMaxCnt As Integer
        Dim dtRow_Main As DataRow
        Dim strData As String
        Dim blnCheck As Boolean

        blnCSV_Write = True

        ' The progress maximum is the last index, so an empty table sets it to -1 and the loop
        ' does not run at all.
        intMaxCnt = gdtbMain.Rows.Count

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = intMaxCnt - 1 '処理件数セット
            .CntFP.mcntFPintPbar(1) = 0

            For intI = 0 To intMaxCnt - 1

                .CntFP.mcntFPintPbar(1) = intI '処理件数セット
                .CntFP.cntsubFP_Disp(6) 'メッセージ表示
                .CntFP.Refresh()

                '作業エリアに内容をセット
                dtRow_Main = gdtbMain.Rows(intI)

                ' Every field, including the last, ends with a comma; the row order matches the
                ' title row from fncCSV_Write_Title.
                strData = ""
                '仕入先コード
                strData = strData & Format(CInt(dtRow_Main("SIIRE")), "#0") & ","

                '仕入先
                strData = strData & fncSiire_Nm_Get(CInt(dtRow_Main("SIIRE"))) & ","

                '店舗コード
                strData = strData & Format(CInt(dtRow_Main("TENPO")), "#0") & ","

                '店舗
                strData = strData & fncTenpo_Nm_Get(CInt(dtRow_Main("TENPO"))) & ","

                'T-DATA
                '前年同時期実績数量
                strData = strData & Format(CDec(dtRow_Main("D_KOSU")), "#0") & ","

                '前年同時期実績下代込有
                If gintIni下代表示 = 1 Then
                    strData = strData & Format(CDec(dtRow_Main("D_DKEI")), "#0") & ","
                End If

                '前年同時期(予算比)前年比
                strData = strData & Format(CDec(dtRow_Main("D_ZENNEN")), "0.00") & ","

                '前年同時期(予算比)予算比
                strData = strData & Format(CDec(dtRow_Main("D_YOSAN")), "0.00") & ","

                'W-DATA
                '今週実績数量
                strData = strData & Format(CDec(dtRow_Main("W_KOSU")), "#0") & ","

                '今週実績下代込有
                If gintIni下代表示 = 1 Then
                    strData = strData & Format(CDec(dtRow_Main("W_DKEI")), "#0") & ","
                End If

                '今週(予算比)前年比
                strData = strData & Format(CDec(dtRow_Main("W_ZENNEN")), "0.00") & ","

                '今週(予算比)予算比
                strData = strData & Format(CDec(dtRow_Main("W_YOSAN")), "0.00") & ","

                'M-DATA
                '今月実績数量
                strData = strData & Format(CDec(dtRow_Main("M_KOSU")), "#0") & ","

                '今月実績下代込有
                If gintIni下代表示 = 1 Then
                    strData = strData & Format(CDec(dtRow_Main("M_DKEI")), "#0") & ","
                End If

                '今月(予算比)前年比
                strData = strData & Format(CDec(dtRow_Main("M_ZENNEN")), "0.00") & ","

                '今月(予算比)予算比
                strData = strData & Format(CDec(dtRow_Main("M_YOSAN")), "0.00") & ","

                ' A failed write jumps to Exit_Err, where the function ends without setting a
                ' value and so returns False; an empty table returns True.
                blnCheck = FncCSV_Write(strData)
                If blnCheck = False Then
                    blnCSV_Write = False
                    GoTo Exit_Err
                End If
            Next intI

        End With

        Return blnCSV_Write

Exit_Err:

    End Function

    '=========================================================================================
    '　処理概要：データのCSV書出処理
    '　関 数 名：FncCSV_Write
    '　処理説明：データのCSV書出処理(明細行)
    '=========================================================================================
    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        '書込み処理
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then
            '出力完了
        Else
            '書出処理でエラー発生
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            ' False here makes fncCSV_Write_Item stop at the failing row; the rows written before
            ' it are not undone.
            Return False
        End If

        Return True

    End Function
#End Region

#Region "分析"
    ''' <summary>
    ''' Each row returned by the summary-detail dialog in gudtOutTable_1 is merged into gdtbMain for
    ''' the given year (0 current, 1 previous) and period type.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intYear As Integer,
                                            ByVal intType As Integer)
        Dim intMaxCNT As Integer
        Dim intI As Integer
        Dim dROW As DataRow

        With gFrm集計明細
            intMaxCNT = .gudtOutTable_1.Rows.Count

            For intI = 0 To intMaxCNT - 1
                dROW = .gudtOutTable_1.Rows(intI)
                Call subRowData_Syori(intYear, intType, dROW)
            Next
        End With
    End Sub


    Private Sub subRowData_Syori(ByVal intYear As Integer, ByVal intType As Integer, ByVal dROW As DataRow)
        ' The key holds three values in the order of gdtbMain's primary key: supplier, business
        ' type, store.
        Dim key(2) As Object

        With gItemData
            .intSiire = 0
            ' The business type is always 0 while merging, so all rows of one supplier and store
            ' merge into one row; FncData_SET_比 fills the real type afterwards.
            .intGyoutai = 0
            .intTenpo = 0

            .decKosu = 0
            .decDkei = 0
            .decDkeiY = 0

            .intSiire = CInt(dROW("GSIIRE"))
            .intTenpo = CInt(dROW("GTENPO"))

            ' Quantity and amount come from the grouped output columns SIRALL_KOSU and
            ' SIRALL_DKEI; the budget column is read only for the current year.
            .decKosu = CDec(dROW("SIRALL_KOSU"))
            .decDkei = CDec(dROW("SIRALL_DKEI"))

            If intYear = 0 Then
                '予算
                .decDkeiY = CDec(dROW("YOS_S_DKEI"))
            End If

            key(0) = gItemData.intSiire
            key(1) = gItemData.intGyoutai
            key(2) = gItemData.intTenpo

        End With

        'キーにより既存レコードの有無を検索する
        Dim rowFind As DataRow
        ' Find needs gdtbMain's primary key, which subMainDataTable_Set creates; it returns
        ' Nothing when no row has the same supplier, type and store.
        rowFind = gdtbMain.Rows.Find(key)
        'キーの一致するレコードが無かった場合
        If rowFind Is Nothing Then
            'レコードの追加
            Call subMain_Insert(intYear, intType, dROW)
        Else
            'レコードの更新
            Call subMain_Update(intYear, intType, rowFind, dROW)
        End If

    End Sub

    ''' <summary>
    ''' The new row's measure columns start at their DefaultValue 0, so subMain_Update can add to
    ''' them exactly as it does for existing rows.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intYear As Integer, ByVal intType As Integer, ByVal dROW As DataRow)
        Dim dtbROW As DataRow

        dtbROW = gdtbMain.NewRow
        'キー項目
        dtbROW("SIIRE") = gItemData.intSiire
        dtbROW("GYOUTAI") = gItemData.intGyoutai
        dtbROW("TENPO") = gItemData.intTenpo

        Call subMain_Update(intYear, intType, dtbROW, dROW)

        ' The row is added only after its values are set; its key is unique because Find returned
        ' Nothing for it.
        gdtbMain.Rows.Add(dtbROW)

    End Sub

    ''' <summary>
    ''' Adds the current source values into one period's columns: type 1 uses D_, 2 W_, 3 M_. Year 0
    ''' adds quantity, amount and budget; year 1 adds only the amount, into the *_DKEIZ column. Any
    ''' other type is ignored.
    ''' </summary>
    Private Sub subMain_Update(ByVal intYear As Integer, ByVal intType As Integer, ByVal rowFind As DataRow, ByVal dROW As DataRow)

        With gItemData
            Select Case intType
                Case 1 '日次
                    '----------------------------------------------
                    '前年同時期
                    '----------------------------------------------
                    Select Case intYear
                        Case 0
                            ' Amounts add up across source rows: year 0 rows of 1000 and 500 for
                            ' the same supplier and store give D_DKEI 1500.
                            rowFind("D_KOSU") = CDec(rowFind("D_KOSU")) + .decKosu
                            rowFind("D_DKEI") = CDec(rowFind("D_DKEI")) + .decDkei
                            rowFind("D_DKEIY") = CDec(rowFind("D_DKEIY")) + .decDkeiY
                        Case 1
                            ' The previous-year amount is kept apart from the current one so
                            ' FncData_SET_比 can divide the two.
                            rowFind("D_DKEIZ") = CDec(rowFind("D_DKEIZ")) + .decDkei
                    End Select
                Case 2 '週次
                    '----------------------------------------------
                    '今週
                    '----------------------------------------------
                    Select Case intYear
                        Case 0
                            rowFind("W_KOSU") = CDec(rowFind("W_KOSU")) + .decKosu
                            rowFind("W_DKEI") = CDec(rowFind("W_DKEI")) + .decDkei
                            rowFind("W_DKEIY") = CDec(rowFind("W_DKEIY")) + .decDkeiY
                        Case 1
                            rowFind("W_DKEIZ") = CDec(rowFind("W_DKEIZ")) + .decDkei
                    End Select
                Case 3 '月次
                    '----------------------------------------------
                    '今月
                    '----------------------------------------------
                    Select Case intYear
                        Case 0
                            rowFind("M_KOSU") = CDec(rowFind("M_KOSU")) + .decKosu
                            rowFind("M_DKEI") = CDec(rowFind("M_DKEI")) + .decDkei
                            rowFind("M_DKEIY") = CDec(rowFind("M_DKEIY")) + .decDkeiY
                        Case 1
                            rowFind("M_DKEIZ") = CDec(rowFind("M_DKEIZ")) + .decDkei
                    End Select
            End Select

        End With


    End Sub


    ''' <summary>
    ''' Builds gdtbMain's schema; Clear removes rows but not columns, so this runs once, from Load,
    ''' before any retrieval.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        Dim dtcPK(2) As DataColumn

        With gdtbMain
            .Clear()

            dtcPK(0) = .Columns.Add("SIIRE", GetType(Integer))
            .Columns("SIIRE").DefaultValue = 0

            dtcPK(1) = .Columns.Add("GYOUTAI", GetType(Integer))
            .Columns("GYOUTAI").DefaultValue = 0

            dtcPK(2) = .Columns.Add("TENPO", GetType(Integer))
            .Columns("TENPO").DefaultValue = 0

            ' The composite key (SIIRE, GYOUTAI, TENPO) is what subRowData_Syori searches with
            ' Rows.Find.
            .PrimaryKey = dtcPK

            '----------------------------------------------------------------
            '前年同時期
            .Columns.Add("D_KOSU", GetType(Decimal))
            ' Every measure defaults to 0, so new rows can be summed and ratios computed without
            ' checking for DBNull.
            .Columns("D_KOSU").DefaultValue = 0
            .Columns.Add("D_DKEI", GetType(Decimal))
            .Columns("D_DKEI").DefaultValue = 0
            .Columns.Add("D_DKEIZ", GetType(Decimal))
            .Columns("D_DKEIZ").DefaultValue = 0
            .Columns.Add("D_DKEIY", GetType(Decimal))
            .Columns("D_DKEIY").DefaultValue = 0
            .Columns.Add("D_ZENNEN", GetType(Decimal))
            .Columns("D_ZENNEN").DefaultValue = 0
            .Columns.Add("D_YOSAN", GetType(Decimal))
            .Columns("D_YOSAN").DefaultValue = 0
            '----------------------------------------------------------------
            '今週
            .Columns.Add("W_KOSU", GetType(Decimal))
            .Columns("W_KOSU").DefaultValue = 0
            .Columns.Add("W_DKEI", GetType(Decimal))
            .Columns("W_DKEI").DefaultValue = 0
            .Columns.Add("W_DKEIZ", GetType(Decimal))
            .Columns("W_DKEIZ").DefaultValue = 0
            .Columns.Add("W_DKEIY", GetType(Decimal))
            .Columns("W_DKEIY").DefaultValue = 0
            .Columns.Add("W_ZENNEN", GetType(Decimal))
            .Columns("W_ZENNEN").DefaultValue = 0
            .Columns.Add("W_YOSAN", GetType(Decimal))
            .Columns("W_YOSAN").DefaultValue = 0
            '----------------------------------------------------------------
            '今月
            .Columns.Add("M_KOSU", GetType(Decimal))
            .Columns("M_KOSU").DefaultValue = 0
            .Columns.Add("M_DKEI", GetType(Decimal))
            .Columns("M_DKEI").DefaultValue = 0
            .Columns.Add("M_DKEIZ", GetType(Decimal))
            .Columns("M_DKEIZ").DefaultValue = 0
            .Columns.Add("M_DKEIY", GetType(Decimal))
            .Columns("M_DKEIY").DefaultValue = 0
            .Columns.Add("M_ZENNEN", GetType(Decimal))
            .Columns("M_ZENNEN").DefaultValue = 0
            .Columns.Add("M_YOSAN", GetType(Decimal))
            .Columns("M_YOSAN").DefaultValue = 0
            '----------------------------------------------------------------
        End With


    End Sub

    ''' <summary>
    ''' Creates the name table that Fncデータ取得実行 fills through gobjSNAME, keyed on the sub code.
    ''' </summary>
    Private Sub subSNAMEDataTable_Set()
        Dim dtcPK(0) As DataColumn

        With gdtbSNAME
            .Clear()

            dtcPK(0) = .Columns.Add("SUB", GetType(Long))
            .Columns("SUB").DefaultValue = 0

            .PrimaryKey = dtcPK

            .Columns.Add("NM", GetType(String))
            .Columns("NM").DefaultValue = ""

            .Columns.Add("NM2", GetType(String))
            .Columns("NM2").DefaultValue = ""

            .Columns.Add("VALUE1", GetType(Long))
            .Columns("VALUE1").DefaultValue = 0

            .Columns.Add("VALUE2", GetType(Long))
            .Columns("VALUE2").DefaultValue = 0

        End With

    End Sub

#End Region

#Region "FunctionKey処理"

    '=========================================================================================
    '　処理概要：FunctionKey処理
    '　関 数 名：gFrmプリント範囲_Out
    '　処理説明：Functionボタンｸﾘｯｸｲﾍﾞﾝﾄ処理「F1:終了'F3：中止」
    '=========================================================================================
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        '宣言
        Dim FrmPrint As New mFrmRptPrint
        Dim intPDF As Integer

        'プリント範囲クラスをコール

        With gFrmプリント範囲

            '初期化
            .CntFP.mcntFPintPbar(0) = 20
            ' Each key press resets the progress bar to 0 of 20 and clears the message line before
            ' the key is handled.
            .CntFP.mcntFPintPbar(1) = 0
            '上記セット後必ずcntsubFP_Dispをコールする
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' e is the key number: 17 settings, 1 exit, 5 display, 6 immediate print, 7 PDF, 8
            ' CSV; other numbers only get the reset above.
            Select Case e

                Case Is = 17
                    ' The settings dialog is modal, and the key panel is redrawn after it closes.
                    Dim FrmSet As New FrmMT2351_設定
                    FrmSet.ShowDialog()
                    FrmSet = Nothing

                    .CntFP.cntsubFP_Disp(1)

                ' F1 copies the staff number back, then closes the dialog and this form; closing
                ' the dialog also lets ShowDialog in the Shown handler return.
                Case 1
                    'フォームの項目をモジュールに設定
                    glngIni担当者 = .glngIni担当者

                    '終了
                    .Close()
                    Me.Close()

                ' F5 runs the checks and the retrieval in order, and only after both succeed sets
                ' print type 1 and shows the report form.
                Case 5
                    If Not fnc実行条件チェック() Then
                    Else
                        If Not Fncデータ取得実行() Then
                        Else
                            gintPrintType = 1
                            FrmPrint.ShowDialog()
                            FrmPrint = Nothing
                        End If
                    End If

                Case 6
                    If Not fnc実行条件チェック() Then
                    Else
                        If Not Fncデータ取得実行() Then
                        Else
                            ' Print type 2 shows message 24 while printing; message 25 appears
                            ' only when the report form returns OK, otherwise the message line is
                            ' left empty.
                            gintPrintType = 2
                            '上記セット後必ずcntsubFP_Dispをコールする
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示

                            gFrmプリント範囲.CntFP.Refresh()

                            Dim dlgPrint As DialogResult = FrmPrint.ShowDialog()
                            FrmPrint = Nothing
                            '終了メッセージの表示（印刷できなかった場合はメッセージを消す）
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            With gobjCommDB
                                If dlgPrint = DialogResult.OK AndAlso .FncGET_MSG(25, 25) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If

                Case 7
                    If Not fnc実行条件チェック() Then
                    Else
                        ' A failed retrieval here also clears the message line, which the F5, F6
                        ' and F8 paths do not do.
                        If Not Fncデータ取得実行() Then
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        Else
                            '作成中メッセージの表示
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示

                            'PDFファイル作成
                            intPDF = subPDFFile_Out()
                            ' Only PDF status 0 goes on; subPDFFile_Out has already shown the
                            ' message for every other status.
                            If intPDF <> 0 Then
                            Else
                                gintPrintType = 3
                                ' Print type 3 makes the report form produce the PDF; a result
                                ' other than OK clears the message shown by subPDFFile_Out.
                                If FrmPrint.ShowDialog() <> DialogResult.OK Then
                                    '作成できなかった場合は終了メッセージを消す
                                    .CntFP.mcntFPstrMsg = ""
                                    .CntFP.cntsubFP_Disp(5)
                                End If
                                FrmPrint = Nothing

                            End If
                        End If
                    End If
                ' F8 writes the CSV only after the checks and the retrieval both succeed.
                Case 8
                    If Not fnc実行条件チェック() Then
                    ElseIf Not Fncデータ取得実行() Then
                    Else
                        Call subＣＳＶ書出処理()
                    End If
            End Select

        End With

        ' e is passed ByVal, so this reset changes only the local copy.
        e = 0

    End Sub

    Private Function fnc実行条件チェック() As Boolean

        Dim blnCheck As Boolean

        blnCheck = True
        With gFrmプリント範囲
            ' An input error flagged by the dialog blocks any job with message 17.
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                blnCheck = False
                GoTo chk_exit
            End If

            Call SubRBox_CBox_Set()
            ' For report types 3–7, at least one of the first three checkboxes must be on; with
            ' the default definition group 1 has use flag 0, so the type stays 0 and this check is
            ' skipped.
            Select Case gintRbn1_Type
                Case 3, 4, 5, 6, 7        '品番・単品(数量)・単品(金額)・粗利益額

                    If Not .chk1_1.Checked And Not .chk1_2.Checked And Not .chk1_3.Checked Then
                        With gobjCommDB
                            If .FncGET_MSG(17, 17) Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        .CntFP.cntsubFP_Disp(5)
                        blnCheck = False
                        GoTo chk_exit
                    End If

            End Select

        End With

chk_exit:

        ' The result is returned through the function name; it is True unless one of the two
        ' checks above failed.
        fnc実行条件チェック = blnCheck

    End Function

    Private Sub sub集計明細_共通項目作成()

        With gFrm集計明細
            '店舗範囲指定（処理店舗の指定は店舗項目を使わない場合も有効）
            If gudt項目Data(1).mintFlag <> 0 Or gintIni処理店舗 <> 99999 Then
                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    Else
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            ' Example: From 5 and To 12 give 5–12 when the range flag is 1, and
                            ' 5–5 when it is 0.
                            .gPara基本(3).blnWhereFlag = True
                            If gudt項目Data(1).mintToTxtFlag = 1 Then
                                .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                                .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                            Else
                                .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                                .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗From.Text)
                            End If
                        End If
                    End If

                Else
                    ' With a fixed store, the condition applies even when the store item itself is
                    ' unused (Flag 0).
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗

                End If

            End If

            '大分類
            If gudt項目Data(4).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                Else
                    .gPara基本(4).blnWhereFlag = True
                    If gudt項目Data(4).mintToTxtFlag = 1 Then
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                    Else
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
                    End If
                End If
            End If

            '分類
            If gudt項目Data(5).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                Else
                    .gPara基本(5).blnWhereFlag = True
                    If gudt項目Data(5).mintToTxtFlag = 1 Then
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                    Else
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)
                    End If
                End If
            End If


            '部門範囲指定
            If gudt項目Data(6).mintFlag <> 0 Then
                ' Department also accepts flags 10 and 11 for the selection list; otherwise 0 to
                ' 9999 or more adds no condition.
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    Call sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(6).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If
                End If
            End If

            '仕入先範囲指定
            If gudt項目Data(7).mintFlag <> 0 Then
                ' Supplier full range is 0 to 999999 or more, the same bound as its default
                ' definition.
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
                    Call sub仕入先_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(7).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If

                    End If
                End If
            End If

            'メーカー範囲指定
            If gudt項目Data(8).mintFlag <> 0 Then
                ' The brand full range is 0 to 999999999 or more.
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
                    Call subメーカー_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        If gudt項目Data(8).mintToTxtFlag = 1 Then
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                        Else
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        End If
                    End If
                End If
            End If

            'カラー
            If gudt項目Data(17).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 99999 Then
                Else
                    .gPara基本(37).blnWhereFlag = True
                    If gudt項目Data(17).mintToTxtFlag = 1 Then
                        .gPara基本(37).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(37).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(37).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(37).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If

                End If
            End If

            'サイズ
            If gudt項目Data(18).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
                Else
                    .gPara基本(43).blnWhereFlag = True
                    If gudt項目Data(18).mintToTxtFlag = 1 Then
                        .gPara基本(43).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(43).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                    Else
                        .gPara基本(43).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(43).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    End If
                End If
            End If

            '入庫部署・店舗範囲指定
            If gudt項目Data(27).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt店舗１From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗１To.Text) >= 99999 Then
                Else
                    .gPara基本(41).blnWhereFlag = True
                    If gudt項目Data(27).mintToTxtFlag = 1 Then
                        .gPara基本(41).lngFrom = CLng(gFrmプリント範囲.txt店舗１From.Text)
                        .gPara基本(41).lngTo = CLng(gFrmプリント範囲.txt店舗１To.Text)
                    Else
                        .gPara基本(41).lngFrom = CLng(gFrmプリント範囲.txt店舗１From.Text)
                        .gPara基本(41).lngTo = CLng(gFrmプリント範囲.txt店舗１From.Text)
                    End If
                End If
            End If

        End With

    End Sub

    Private Sub sub店舗_範囲_To_集計()
        Dim intMAX As Integer
        Dim intI As Integer
        Dim intW As Integer

        ' Copies the selected store codes from the store-selection list into a compact array on
        ' the summary dialog; with five entries where the 2nd and 4th are selected, it yields
        ' their two codes and a count of 2.
        intMAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        With gFrm集計明細
            intW = -1

            '主キー検索項目指定
            .gPara基本(3).blnWhereFlag = True

            'フリーセットエリア初期化
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0

            '店舗フリーセットフラグ
            .mblnTenpoFree = True


            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then

                    intW = intW + 1

                    '検索項目セット（フリー選択より）
                    .mintTENPO_Free_MAX = intW + 1
                    ' The array grows by one for each selected entry, and Preserve keeps the codes
                    ' already copied.
                    ReDim Preserve .mudtTENPO_SET(intW)
                    .mudtTENPO_SET(intW) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd

                End If
            Next intI
        End With

    End Sub

    Private Sub sub部門_範囲_To_集計()
        Dim intMAX As Integer
        Dim intI As Integer
        Dim intW As Integer

        ' Same compaction as the store version, for department selections, flagging parameter 6.
        intMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細

            intW = -1

            '主キー検索項目指定
            .gPara基本(6).blnWhereFlag = True

            'フリーセットエリア初期化
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0

            '部門フリーセットフラグ
            .mblnBumonFree = True

            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then

                    intW = intW + 1

                    '検索項目セット（フリー選択より）
                    .mintBUMON_Free_MAX = intW + 1
                    ReDim Preserve .mudtBUMON_SET(intW)
                    .mudtBUMON_SET(intW) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd

                End If
            Next intI

        End With

    End Sub

    Private Sub sub仕入先_範囲_To_集計()
        Dim intMAX As Integer
        Dim intI As Integer
        Dim intW As Integer

        ' Same compaction for supplier selections, flagging parameter 7.
        intMAX = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細
            intW = -1

            '主キー検索項目指定
            .gPara基本(7).blnWhereFlag = True

            'フリーセットエリア初期化
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0

            '仕入先フリーセットフラグ
            .mblnSiireFree = True

            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL = True Then

                    intW = intW + 1

                    '検索項目セット（フリー選択より）
                    .mintSIIRE_Free_MAX = intW + 1
                    ReDim Preserve .mudtSIIRE_SET(intW)
                    .mudtSIIRE_SET(intW) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd

                End If
            Next intI

        End With

    End Sub

    Private Sub subメーカー_範囲_To_集計()
        Dim intMAX As Integer
        Dim intI As Integer
        Dim intW As Integer

        ' Same compaction for brand selections, flagging parameter 8.
        intMAX = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細
            intW = -1

            '主キー検索項目指定
            .gPara基本(8).blnWhereFlag = True

            'フリーセットエリア初期化
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0

            'メーカーフリーセットフラグ
            .mblnMakerFree = True

            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True Then

                    intW = intW + 1

                    '検索項目セット（フリー選択より）
                    .mintMAKER_Free_MAX = intW + 1
                    ReDim Preserve .mudtMAKER_SET(intW)
                    .mudtMAKER_SET(intW) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd

                End If
            Next intI

        End With

    End Sub

    Private Sub sub季節_範囲_To_集計()
        Dim intMAX As Integer
        Dim intI As Integer
        Dim intW As Integer

        ' Same compaction for season selections, flagging parameter 29.
        intMAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細
            intW = -1

            '主キー検索項目指定
            .gPara基本(29).blnWhereFlag = True

            'フリーセットエリア初期化
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0

            '季節フリーセットフラグ
            .mblnKisetuFree = True

            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL = True Then

                    intW = intW + 1

                    '検索項目セット（フリー選択より）
                    .mintKISETU_Free_MAX = intW + 1
                    ReDim Preserve .mudtKISETU_SET(intW)
                    .mudtKISETU_SET(intW) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd

                End If
            Next intI

        End With

    End Sub

    ''' <summary>
    ''' Reuses the common object's CSV fields for a PDF name, filter and title; the folder is always
    ''' the fixed PDF path, with no last-folder option.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer

        Dim intStatus As Integer        'PDF書き出しステータス

        'PDF書出情報を設定
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"

        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH

        ' File name is the title without spaces, "_", the program ID and ".PDF".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        'PDF書出ファイル処理
        gobjCommDB.pfcCSV_Write_Main()

        intStatus = gobjCommDB.mintCSV_Write_Status

        '取得処理１(データの取得)
        Select Case intStatus
            Case 0
                'PDFファイル作成終了メッセージを表示する
                With gobjCommDB
                    If .FncGET_MSG(29, 29) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示
            Case 1
                '「出力処理がキャンセルされました」
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示

            Case 2
                'ファイル名と書き出し場所を入力してください
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示

            Case Else
                '出力対象データがありません
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                '上記セット後必ずcntsubFP_Dispをコールする
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5) 'メッセージ表示
        End Select

        ' The status goes back to the F7 handler, which continues only on 0.
        Return intStatus

    End Function
#End Region

#Region "取得処理"
    '=========================================================================================
    '　処理概要：データ取得処理
    '　関 数 名：Fncデータ取得実行
    '　処理説明：仕入データの取得と集計処理を行う
    '=========================================================================================
    Private Function Fncデータ取得実行() As Boolean
        Dim blnCheck As Boolean
        Dim strSort As String
        Dim strData_GET_Where As String
        Dim dROW As DataRowView

        blnCheck = True

        '進捗状況メッセージの表示 
        With gFrmプリント範囲

            ' Progress runs on a scale of 10: 1 at start, 2–7 for the six period fetches, 8 for
            ' the ratios, 9 for sorting, 10 when done.
            .CntFP.mcntFPintPbar(0) = 10
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            SubMSG_Display_1(37, 37)

            'ラジオボックス設定項目の取得
            SubRBox_CBox_Set()

            '日付変数へのデフォルト値SET(現在日付)
            Call subDate_SET(1, 3)

            '単品商品名称取得
            '----------------------------------------------------------
            strData_GET_Where = ""
            '================================================================================
            '各項目取得条件設定
            With gobjSNAME
                ' Other-name records for company, main code 51 and sub code 0 are loaded into
                ' gdtbSNAME through the WHERE clause fncSNAME_Select builds.
                .subその他名_Clear_All()
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = 51   '主コード
                .mudtSNAME(0).mlngSUB = 0     '副コード
                strData_GET_Where = .fncSNAME_Select()
                .FncSQL_DataTable_Get(gdtbSNAME, strData_GET_Where)
            End With
            '================================================================================

            gdtbMain.Clear()

            ' Item 0's Flag decides the preload call: 1 uses suppliers 0–999999, 2 uses the
            ' entered supplier range, and any other value (0 in the default definition) skips it.
            If gudt項目Data(0).mintFlag = 1 Then
                gobjSiire.mintKAISYA = gintIni会社
                ' With a fixed store, the store From value is passed as both bounds.
                If gintIni処理店舗 = 99999 Then
                    gobjSiire.FncSIIRE_DataTable_Get_A(gdtbMain, True, False, CInt(.txt店舗From.Text), CInt(.txt店舗To.Text), 0, 999999)
                Else
                    gobjSiire.FncSIIRE_DataTable_Get_A(gdtbMain, True, False, CInt(.txt店舗From.Text), CInt(.txt店舗From.Text), 0, 999999)
                End If
            End If

            If gudt項目Data(0).mintFlag = 2 Then
                gobjSiire.mintKAISYA = gintIni会社
                If gintIni処理店舗 = 99999 Then
                    gobjSiire.FncSIIRE_DataTable_Get_A(gdtbMain, True, False, CInt(.txt店舗From.Text), CInt(.txt店舗To.Text), CInt(.txt仕入先From.Text), CInt(.txt仕入先To.Text))
                Else
                    gobjSiire.FncSIIRE_DataTable_Get_A(gdtbMain, True, False, CInt(.txt店舗From.Text), CInt(.txt店舗From.Text), CInt(.txt仕入先From.Text), CInt(.txt仕入先To.Text))
                End If
            End If


            ' Each stage runs only if the previous one succeeded; a cancel in the summary-detail
            ' dialog makes blnCheck False and skips the rest.
            If blnCheck Then
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                gFrmプリント範囲.CntFP.Refresh()

                '今年・前年のデータを取得
                blnCheck = FncData_Get_期間()
            End If

            If blnCheck Then
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 8
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                gFrmプリント範囲.CntFP.Refresh()

                '比率集計
                blnCheck = FncData_SET_比()
            End If

            If blnCheck Then
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 9
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                gFrmプリント範囲.CntFP.Refresh()


                'ソート処理
                Dim dvMAIN As DataView
                Dim dtWork As DataTable

                ' The rows are copied in SIIRE, GYOUTAI, TENPO order into a clone, which keeps the
                ' schema and primary key.
                dvMAIN = gdtbMain.DefaultView
                dtWork = gdtbMain.Clone
                strSort = " SIIRE , GYOUTAI , TENPO  "
                dvMAIN.Sort = strSort
                For Each dROW In dvMAIN
                    dtWork.ImportRow(dROW.Row)
                Next

                gdtbMain.Clear()
                ' gdtbMain now refers to the sorted clone; the old table was emptied first, so any
                ' other reference to it sees no rows.
                gdtbMain = dtWork

            End If

            If Not blnCheck Then
            Else
                '終了メッセージの表示
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 10
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                '該当データがなかった場合の処理
                mdecRec_Cnt = gdtbMain.Rows.Count
                ' No rows counts as failure: message 15 is shown, focus returns to the supplier
                ' box, and the F5–F8 handlers skip their output.
                If mdecRec_Cnt = 0 Then
                    blnCheck = False
                    '「該当データがありません。」
                    SubMSG_Display_2(15, 15)
                    .txt仕入先From.Focus()
                End If
            End If

        End With

        Return blnCheck

    End Function


    Private Function FncData_Get_期間() As Boolean

        'テンポラリテーブルへのデータ取得＆セット処理

        Dim blnCheck As Boolean
        Dim intI As Integer
        Dim intJ As Integer
        Dim intC As Integer

        blnCheck = True

        ' Fetches run in the order day, week, month, each for year 0 then year 1, moving the
        ' progress counter from 2 to 7; the first failure stops all remaining fetches.
        intC = 1
        With gFrmプリント範囲
            For intJ = 1 To 3
                For intI = 1 To 2
                    intC = intC + 1
                    .CntFP.mcntFPintPbar(1) = intC '処理件数セット
                    .CntFP.cntsubFP_Disp(6) 'メッセージ表示
                    .CntFP.Refresh()

                    Select Case intI
                        Case 1
                            '今年・実績取得処理
                            blnCheck = FncData_Get_仕入(0, intJ)
                        Case 2
                            '前年・実績取得処理
                            blnCheck = FncData_Get_仕入(1, intJ)
                    End Select
                    If blnCheck = False Then
                        Exit For
                    End If
                Next intI
                If blnCheck = False Then
                    Exit For
                End If
            Next intJ

        End With


        FncData_Get_期間 = blnCheck

    End Function

    Private Function FncData_Get_仕入(ByVal intYear As Integer, ByVal intType As Integer) As Boolean

        Dim blnCheck As Boolean

        'タイプ・年度対象日付セット
        Call subDate_SET(intYear, intType)

        ' subDate_SET was called with the same year and type before this, so the date globals used
        ' below belong to this fetch.
        blnCheck = True

        '集計データの取得とマージ処理

        With gFrm集計明細

            'パラメータ処理
            .subPara_new()

            'データテーブル取得先指定
            .gintDataTableNo = 1

            'データテーブル処理方法指定
            .gintBaraType = 0

            '画面表示指定
            .gblnFrmDisp = True

            '棚卸日指定
            .gintTanaDate = 0

            '集計明細　共通項目作成
            Call sub集計明細_共通項目作成()

            '検索項目集計処理方法指定
            .gPara基本(7).intGroup = 0

            '検索項目集計処理方法指定
            .gPara基本(3).intGroup = 1

            '検索項目指定
            .gPara基本(1).blnWhereFlag = True
            ' The date range is whatever glngDate_S and glngDate_E hold after the subDate_SET call
            ' at the top.
            .gPara基本(1).lngFrom = glngDate_S
            .gPara基本(1).lngTo = glngDate_E

            '取得項目指定
            .gPara取得(53).blnGetFlag = True '仕入数量
            ' Fetch item 28 is requested only for year 0, the same case in which subRowData_Syori
            ' reads the budget column.
            If intYear = 0 Then
                .gPara取得(28).blnGetFlag = True '仕入金額外税(比較)
            End If
            .gPara明細(1).blnGetFlag = True
            .gPara明細(2).blnGetFlag = True


            ' Passes an Oracle optimizer hint naming an index to the summary-detail dialog as
            ' parameter 4.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "


            '集計データの取得
            .ShowDialog()

            ' The dialog sets gblnCancel; only an uncancelled fetch is merged into gdtbMain.
            If Not .gblnCancel Then
                'データセット処理（集計処理）
                Call subdtbData_To_dtbMain_Syori(intYear, intType)
            Else
                '処理中止
                blnCheck = False
            End If

        End With

        FncData_Get_仕入 = blnCheck

    End Function

    Private Function FncData_SET_比() As Boolean
        Dim blnCheck As Boolean
        Dim intI As Integer
        Dim dtRow_Main As DataRow

        blnCheck = True

        '=========================================================================================
        '業態保存
        '=========================================================================================

        With gobjTenpo
            ' For each row the store master is read by company and store code, and GYOUTAI is set
            ' when the lookup succeeds; otherwise it stays 0.
            .psbClear()
            .mudtTENPO(0).mintKAISYA = gintIni会社
            For intI = 0 To gdtbMain.Rows.Count - 1
                dtRow_Main = gdtbMain.Rows(intI)
                .mudtTENPO(0).mintCD = CInt(dtRow_Main("TENPO"))
                If .fnc店舗_get() Then
                    ' Changing a key column keeps keys unique: each row has a different supplier
                    ' and store pair, and the new GYOUTAI depends only on the store.
                    dtRow_Main("GYOUTAI") = .mudtTENPO(0).mintGYOUTAICD
                End If

                '------------------------------------------------
                '前年同時期
                '前年比
                '------------------------------------------------
                If CDec(dtRow_Main("D_DKEI")) < 1 Or CDec(dtRow_Main("D_DKEIZ")) < 1 Then
                    dtRow_Main("D_ZENNEN") = 0
                Else
                    dtRow_Main("D_ZENNEN") = CDec(dtRow_Main("D_DKEI")) / CDec(dtRow_Main("D_DKEIZ")) * 100
                End If
                '予算比
                If CDec(dtRow_Main("D_DKEI")) < 1 Or CDec(dtRow_Main("D_DKEIY")) < 1 Then
                    ' The budget ratio divides by the budget amount summed from year 0 rows only.
                    dtRow_Main("D_YOSAN") = 0
                Else
                    dtRow_Main("D_YOSAN") = CDec(dtRow_Main("D_DKEI")) / CDec(dtRow_Main("D_DKEIY")) * 100
                End If
                '------------------------------------------------
                '今週
                '前年比
                If CDec(dtRow_Main("W_DKEI")) < 1 Or CDec(dtRow_Main("W_DKEIZ")) < 1 Then
                    dtRow_Main("W_ZENNEN") = 0
                Else
                    dtRow_Main("W_ZENNEN") = CDec(dtRow_Main("W_DKEI")) / CDec(dtRow_Main("W_DKEIZ")) * 100
                End If
                '予算比
                If CDec(dtRow_Main("W_DKEI")) < 1 Or CDec(dtRow_Main("W_DKEIY")) < 1 Then
                    dtRow_Main("W_YOSAN") = 0
                Else
                    dtRow_Main("W_YOSAN") = CDec(dtRow_Main("W_DKEI")) / CDec(dtRow_Main("W_DKEIY")) * 100
                End If
                '------------------------------------------------
                '今月
                '前年比
                If CDec(dtRow_Main("M_DKEI")) < 1 Or CDec(dtRow_Main("M_DKEIZ")) < 1 Then
                    dtRow_Main("M_ZENNEN") = 0
                Else
                    dtRow_Main("M_ZENNEN") = CDec(dtRow_Main("M_DKEI")) / CDec(dtRow_Main("M_DKEIZ")) * 100
                End If
                '予算比
                If CDec(dtRow_Main("M_DKEI")) < 1 Or CDec(dtRow_Main("M_DKEIY")) < 1 Then
                    dtRow_Main("M_YOSAN") = 0
                Else
                    dtRow_Main("M_YOSAN") = CDec(dtRow_Main("M_DKEI")) / CDec(dtRow_Main("M_DKEIY")) * 100
                End If
                '------------------------------------------------
            Next intI

        End With

        FncData_SET_比 = blnCheck

    End Function


    '=========================================================================================
    '　処理概要：ラジオボックス項目選択
    '　関 数 名：SubRBox_CBox_Set
    '　処理説明：ラジオボックス項目の選択状況毎の処理を定義する
    '=========================================================================================
    Private Sub SubRBox_CBox_Set()

        'レイアウト選択チェック
        gintRbn1_Type = 0
        ' Every selection global is reset first, so a group whose definition flag is not 1 reports
        ' type 0 or False.
        gintRbn2_Type = 0
        gintRbn3_Type = 0

        '店舗毎
        gblnChk1_Flag1 = False      '部署毎
        gblnChk1_Flag2 = False      '店舗毎
        gblnChk1_Flag3 = False      '全店計
        gblnChk1_Flag4 = False
        gblnChk1_Flag5 = False
        gblnChk1_Flag6 = False
        gblnChk1_Flag7 = False
        gblnChk1_Flag8 = False

        '印字条件選択チェック
        gblnChk2_Flag1 = False
        gblnChk2_Flag2 = False
        gblnChk2_Flag3 = False
        gblnChk2_Flag4 = False
        gblnChk2_Flag5 = False
        gblnChk2_Flag6 = False
        gblnChk2_Flag7 = False
        gblnChk2_Flag8 = False

        'コントロールの状態毎選択フラグ設定
        With gFrmプリント範囲

            'ラジオボックス１
            If .gudtラジオボックス項目Data(1).mintFlag = 1 Then
                ' The first checked radio in order 1–8 sets the type; with none checked the type
                ' stays 0.
                If .rbn1_1.Checked Then '分類別
                    gintRbn1_Type = 1
                ElseIf .rbn1_2.Checked Then '大分類別
                    gintRbn1_Type = 2
                ElseIf .rbn1_3.Checked Then '品番
                    gintRbn1_Type = 3
                ElseIf .rbn1_4.Checked Then '単品(数量)
                    gintRbn1_Type = 4
                ElseIf .rbn1_5.Checked Then '単品(金額)
                    gintRbn1_Type = 5
                ElseIf .rbn1_6.Checked Then '粗利益額
                    gintRbn1_Type = 6
                ElseIf .rbn1_7.Checked Then
                    gintRbn1_Type = 7
                ElseIf .rbn1_8.Checked Then
                    gintRbn1_Type = 8
                End If

            End If

            'ラジオボックス２
            If .gudtラジオボックス項目Data(2).mintFlag = 1 Then
                If .rbn2_1.Checked Then '日次
                    gintRbn2_Type = 1
                ElseIf .rbn2_2.Checked Then '週次
                    gintRbn2_Type = 2
                ElseIf .rbn2_3.Checked Then '月次
                    gintRbn2_Type = 3
                ElseIf .rbn2_4.Checked Then '４半期
                    gintRbn2_Type = 4
                ElseIf .rbn2_5.Checked Then '年次
                    gintRbn2_Type = 5
                ElseIf .rbn2_6.Checked Then '期間指定
                    gintRbn2_Type = 6
                ElseIf .rbn2_7.Checked Then
                    gintRbn2_Type = 7
                ElseIf .rbn2_8.Checked Then
                    gintRbn2_Type = 8
                End If
            End If

            'ラジオボックス３
            If .gudtラジオボックス項目Data(3).mintFlag = 1 Then
                If .rbn3_1.Checked Then '売上数
                    gintRbn3_Type = 1
                ElseIf .rbn3_2.Checked Then '売上額
                    gintRbn3_Type = 2
                ElseIf .rbn3_3.Checked Then '仕入数
                    gintRbn3_Type = 3
                ElseIf .rbn3_4.Checked Then '仕入額
                    gintRbn3_Type = 4
                ElseIf .rbn3_5.Checked Then '在庫数
                    gintRbn3_Type = 5
                ElseIf .rbn3_6.Checked Then
                    gintRbn3_Type = 6
                ElseIf .rbn3_7.Checked Then
                    gintRbn3_Type = 7
                ElseIf .rbn3_8.Checked Then
                    gintRbn3_Type = 8
                End If
            End If

            'チェックボックス１
            If .gudtチェックボックス項目Data(1).mintFlag = 1 Then
                ' Checkboxes are independent: each checked box sets its own flag, in group 1 and
                ' in group 2 below.
                If .chk1_1.Checked Then '部署別
                    gblnChk1_Flag1 = True
                End If
                If .chk1_2.Checked Then '店舗別
                    gblnChk1_Flag2 = True
                End If
                If .chk1_3.Checked Then '全店計
                    gblnChk1_Flag3 = True
                End If
                If .chk1_4.Checked Then
                    gblnChk1_Flag4 = True
                End If
                If .chk1_5.Checked Then
                    gblnChk1_Flag5 = True
                End If
                If .chk1_6.Checked Then
                    gblnChk1_Flag6 = True
                End If
                If .chk1_7.Checked Then
                    gblnChk1_Flag7 = True
                End If
                If .chk1_8.Checked Then
                    gblnChk1_Flag8 = True
                End If
            End If

            'チェックボックス２
            If .gudtチェックボックス項目Data(2).mintFlag = 1 Then
                If .chk2_1.Checked Then '０を印字する
                    gblnChk2_Flag1 = True
                End If
                If .chk2_2.Checked Then '数量０を印字する
                    gblnChk2_Flag2 = True
                End If
                If .chk2_3.Checked Then
                    gblnChk2_Flag3 = True
                End If
                If .chk2_4.Checked Then
                    gblnChk2_Flag4 = True
                End If
                If .chk2_5.Checked Then
                    gblnChk2_Flag5 = True
                End If
                If .chk2_6.Checked Then
                    gblnChk2_Flag6 = True
                End If
                If .chk2_7.Checked Then
                    gblnChk2_Flag7 = True
                End If
                If .chk2_8.Checked Then
                    gblnChk2_Flag8 = True
                End If
            End If

        End With

    End Sub

#End Region

#Region "XML画面定義データ"
    ''' <summary>
    ''' XmlSerializer maps each public field to an element of the same name; renaming a field leaves
    ''' the old element unread, the field stays Nothing, and splitting it then gives too few fields,
    ''' so subXml_to_項目Data fails inside the read Try.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xml年月日５ As String
        Public Xml店舗１ As String
        Public Xmlテンダー As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure
#End Region

End Class
