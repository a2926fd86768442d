Option Strict Off
Option Explicit On

Imports System.Data.OracleClient

''' <summary>
''' Every Public member here is a process-wide global: the settings dialog writes gstrPrinterNm, and
''' the report window reads gintPrintType, gstrPrinterNm and gHeaderTitle and sets gcntFP. What a
''' form reads is whatever the last form wrote, so the order in which the forms run matters.
''' </summary>
Module ModMT2351_Main
    '=========================================================================================
    '   モジュール(MT2351)
    'スーパー統合　仕入先店舗別仕入一覧表　共通変数・共通処理
    '=========================================================================================

#Region "共通オブジェクト"
    Public mcnnMate As New OracleConnection
    Public gobjCommDB As New ClsCommDB
    Public gobjTenpo As New ClsTenpo
    Public gobjBunri As New ClsBunri
    Public gobjDBnri As New ClsDBnri
    Public gobjTanto As New ClsTanto
    Public gobjSystm As New ClsSystm
    Public gobjSiire As New ClsSiire
    Public gobjSyohn As New ClsSyohn
    Public gobjSNAME As New ClsSNAME
    Public gobj日付管理 As New Cls日付管理
    Public gFrmMs_Get As New FrmMs_Get
    Public gFrm集計明細 As New Frm集計明細
    ''' <summary>
    ''' Created once with the module, so all callers share this one range-dialog instance:
    ''' subDate_SET reads its date box, the message routines write into its CntFP, and the settings
    ''' dialog updates its header slot 11.
    ''' </summary>
    Public gFrmプリント範囲 As New Frmプリント範囲
    ''' <summary>
    ''' The key panel of the range dialog while a report runs; mFrmRptPrint sets it.
    ''' </summary>
    Public gcntFP As CntFP

    Public gdtbMain As New DataTable
    Public gdtbSNAME As New DataTable
#End Region

#Region "初期設定値"
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer
#End Region

#Region "共通変数"
    Public gstrPGMID As String = "MT2351"
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gIntSTART_Date As Integer
    Public gIntSTART_Time As Integer
    Public gintSyohnTenpoLock As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gHeaderTitle As String
    ''' <summary>
    ''' Blank means the default printer: the settings dialog stores an empty string for its first
    ''' list entry, and the report window passes the trimmed value on to Print.
    ''' </summary>
    Public gstrPrinterNm As String
    Public gint処理タイプ As Integer
    ''' <summary>1:表示 2:即印字 3:ＰＤＦ</summary>
    Public gintPrintType As Integer

    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gblnChk1_Flag1, gblnChk1_Flag2, gblnChk1_Flag3, gblnChk1_Flag4 As Boolean
    Public gblnChk1_Flag5, gblnChk1_Flag6, gblnChk1_Flag7, gblnChk1_Flag8 As Boolean
    Public gblnChk2_Flag1, gblnChk2_Flag2, gblnChk2_Flag3, gblnChk2_Flag4 As Boolean
    Public gblnChk2_Flag5, gblnChk2_Flag6, gblnChk2_Flag7, gblnChk2_Flag8 As Boolean

    '抽出期間(yyyymmdd)
    Public glngDate_S As Long
    Public glngDate_E As Long

    'ファンクションキー色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolF表示 As Color = Color.Black
    Public gcolF即印字 As Color = Color.Black
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolFＣＳＶ As Color = Color.Black
#End Region

#Region "構造体"
    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Public mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Public mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Public mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Public mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Public mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    ''' <summary>One aggregated row on its way into gdtbMain.</summary>
    Public Structure udtItemData
        Public intSiire As Integer
        Public intGyoutai As Integer
        Public intTenpo As Integer
        Public decKosu As Decimal
        Public decDkei As Decimal
        Public decDkeiY As Decimal
    End Structure

    ''' <summary>
    ''' The number in a VB array declaration is the upper index, so each array holds one element
    ''' more: gudt項目Data has 29 slots, 0 to 28, and gudt帳票ヘッダー項目Data has 5.
    ''' </summary>
    Public gudt項目Data(28) As udt項目Data
    Public gudtチェックボックス項目Data(2) As udtチェックボックス項目Data
    Public gudtラジオボックス項目Data(3) As udtチェックボックス項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gItemData As udtItemData
#End Region

#Region "日付設定"
    '=========================================================================================
    '　処理概要：対象日付設定
    '　関 数 名：subDate_SET
    '　処理説明：基準日付(画面、無ければシステム日付)から当日・週・月の日付を求め、
    '　　　　　　intYear 1 は前年、intType 1:日 2:週 3:月 の期間を glngDate_S～glngDate_E へ
    '=========================================================================================
    Public Sub subDate_SET(ByVal intYear As Integer, ByVal intType As Integer)
        ' Slashes and hyphens are removed so that a date typed as yyyy/MM/dd or yyyy-MM-dd becomes
        ' eight digits; any other text, including an empty box, leaves the base date at Today.
        Dim strDate As String = gFrmプリント範囲.txt日付From.Text.Replace("/", "").Replace("-", "").Trim
        Dim dteBase As Date = Today

        If strDate.Length = 8 AndAlso IsNumeric(strDate) Then
            ' DateSerial rolls out-of-range parts over instead of rejecting them: month 13 gives
            ' January of the following year and day 32 a day of the next month, so a numeric but
            ' mistyped date still yields a period.
            dteBase = DateSerial(CInt(strDate.Substring(0, 4)), CInt(strDate.Substring(4, 2)), CInt(strDate.Substring(6, 2)))
        End If
        If intYear = 1 Then
            ' The year is taken off the base date before the period is worked out, so the
            ' previous-year period is the same day, week or month one year earlier; a leap day
            ' becomes the 28th of February.
            dteBase = dteBase.AddYears(-1)
        End If

        With gobj日付管理
            ' The start and end fields read below are taken from gobj日付管理 only after this call
            ' with the base date as a yyyyMMdd integer, so the call has to stay ahead of the
            ' Select.
            .psb日付計算(CInt(Format(dteBase, "yyyyMMdd")))

            ' An intType other than 1, 2 or 3 matches no case and leaves glngDate_S and glngDate_E
            ' as an earlier call set them.
            Select Case intType
                Case 1 '日
                    glngDate_S = .mintStartDate
                    glngDate_E = .mintStartDate
                Case 2 '週
                    glngDate_S = .mintStart週日付
                    glngDate_E = .mintEnd週日付
                Case 3 '月
                    glngDate_S = .mintStart月日付
                    glngDate_E = .mintEnd月日付
            End Select
        End With
    End Sub
#End Region

#Region "メッセージ表示"
    ''' <summary>The message of that number in the dialog's message line.</summary>
    Public Sub SubMSG_Display_1(ByVal intFrom As Integer, ByVal intTo As Integer)
        ' The text is replaced only when the lookup returns True; otherwise the previous message
        ' stays in mcntFPstrMsg, is displayed again below, and SubMSG_Display_2 shows that old
        ' text in its message box too.
        If gobjCommDB.FncGET_MSG(intFrom, intTo) Then
            gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
        End If
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ' Refresh repaints at once, so the message is visible even when the caller carries on with
        ' long work on the UI thread before the next normal paint.
        gFrmプリント範囲.CntFP.Refresh()
    End Sub

    ''' <summary>The message of that number in the message line and in a message box.</summary>
    Public Sub SubMSG_Display_2(ByVal intFrom As Integer, ByVal intTo As Integer)
        Call SubMSG_Display_1(intFrom, intTo)
        MsgBox(gFrmプリント範囲.CntFP.mcntFPstrMsg, MsgBoxStyle.Information, gstrPGMID)
    End Sub
#End Region

#Region "名称取得"
    Public Function fncSiire_Nm_Get(ByVal intCD As Integer) As String
        gobjSiire.mintKAISYA = gintIni会社
        Return gobjSiire.fnc仕入先名_get(intCD)
    End Function

    Public Function fncTenpo_Nm_Get(ByVal intCD As Integer) As String
        With gobjTenpo
            ' psbClear resets the shared lookup object before slot 0 is filled with company and
            ' code; the name is read back from that same slot, and an empty string comes back when
            ' fnc店舗_get returns False.
            .psbClear()
            .mudtTENPO(0).mintKAISYA = gintIni会社
            .mudtTENPO(0).mintCD = intCD
            If .fnc店舗_get() Then
                Return .mudtTENPO(0).mstrNM
            End If
        End With
        Return ""
    End Function

    ''' <summary>NM of that code among the other names of main 51 loaded into gdtbSNAME.</summary>
    Public Function fncColor_Nm_Get(ByVal intCD As Integer) As String
        ' Rows.Find searches by primary key, so gdtbSNAME must have one set before the first call
        ' or Find throws; the code is passed as Long, and a code with no row gives an empty
        ' string.
        Dim dtRow As DataRow = gdtbSNAME.Rows.Find(CLng(intCD))
        If dtRow Is Nothing Then
            Return ""
        End If
        Return CStr(dtRow("NM"))
    End Function
#End Region

End Module
