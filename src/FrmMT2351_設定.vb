Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

Imports MT2351.ModMT2351_Main

''' <summary>
''' F17 設定: the printer of this report. It lists the installed printers with the current one
''' chosen; OK keeps the choice in gstrPrinterNm, in Xmlプリンター of the screen definition file
''' (read again on the next start) and in header slot 11. Cancel changes nothing.
''' </summary>
Public Class FrmMT2351_設定
    '=========================================================================================
    '   クラス処理(MT2351)
    'スーパー統合　仕入先店舗別仕入一覧表　設定（出力プリンター）
    '
    '=========================================================================================

#Region "フィールド"
    Dim mstr画面定義_File As String = "\INI\MT2351_仕入先店舗別仕入一覧表.xml"

    ''' <summary>
    ''' The same encoding as the program's reading and writing of the definition file.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' First entry of the list: no printer named, so output goes to the default printer.
    ''' </summary>
    Const mstr通常プリンター As String = "（通常使うプリンター）"
#End Region

#Region " コンストラクタ"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
#End Region

#Region "FORM LOAD EVENT"
    '=========================================================================================
    '　処理概要：初期処理
    '　関 数 名：FrmMT2351_設定_Load
    '　処理説明：インストール済みプリンターを一覧にし、現在のプリンターを選択する
    '=========================================================================================
    Private Sub FrmMT2351_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cmbプリンター.Items.Clear()
        cmbプリンター.Items.Add(mstr通常プリンター)
        For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cmbプリンター.Items.Add(strPrinter)
        Next

        '現在のプリンターを選択（一覧に無ければ追加して選択）
        If Len(Trim(gstrPrinterNm)) = 0 Then
            cmbプリンター.SelectedIndex = 0
        Else
            If Not cmbプリンター.Items.Contains(gstrPrinterNm) Then
                cmbプリンター.Items.Add(gstrPrinterNm)
            End If
            cmbプリンター.SelectedItem = gstrPrinterNm
        End If

    End Sub
#End Region

#Region "ボタン処理"
    '=========================================================================================
    '　処理概要：ＯＫ
    '　関 数 名：btnOK_Click
    '　処理説明：XML画面定義ファイルのプリンターを更新し、ヘッダーに表示して閉じる
    '=========================================================================================
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strPrinter As String = ""

        If cmbプリンター.SelectedIndex > 0 Then
            strPrinter = CStr(cmbプリンター.SelectedItem)
        End If

        'XML画面定義ファイルへ保存
        Call subXml_プリンター_Write(strPrinter)

        gstrPrinterNm = strPrinter

        'ヘッダー表示
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(11) = gstrPrinterNm
            .CntHP.mcntHP_Disp()
        End With

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    '=========================================================================================
    '　処理概要：キャンセル
    '　関 数 名：btnCancel_Click
    '=========================================================================================
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub
#End Region

#Region " XML画面定義ファイル処理"
    '=========================================================================================
    '　処理概要：XML画面定義ファイルのプリンター更新
    '　関 数 名：subXml_プリンター_Write
    '　処理説明：読み込み（Shift_JIS）、Xmlプリンターを書き換えて書き戻す
    '=========================================================================================
    Private Sub subXml_プリンター_Write(ByVal strPrinter As String)
        Dim serializer As New XmlSerializer(GetType(mFrmMT2351.XmlData))
        Dim strFile As String = gstrAPL_PATH & mstr画面定義_File
        Dim Xml画面定義 As mFrmMT2351.XmlData

        Using stmReader As New StreamReader(strFile, Shift_JIS)
            Xml画面定義 = CType(serializer.Deserialize(stmReader), mFrmMT2351.XmlData)
        End Using

        Xml画面定義.Xmlプリンター = strPrinter

        Using sw As New StreamWriter(strFile, False, Shift_JIS)
            serializer.Serialize(sw, Xml画面定義)
        End Using

    End Sub
#End Region

End Class
