Option Strict Off
Option Explicit On

''' <summary>
''' Report window for F5, F6 and F7. Load builds the report from gdtbMain (the data is fetched
''' before this form opens); then gintPrintType decides: 1 shows the pages until the user closes
''' the window, 2 prints them on gstrPrinterNm (the default printer when blank), 3 writes them as
''' PDF to the file the save dialog chose. 2 and 3 close the window by themselves, with
''' DialogResult OK, or Abort when the output failed.
''' </summary>
Public Class mFrmRptPrint
    '=========================================================================================
    '   クラス処理(mFrmRptPrint)
    'スーパー統合　仕入先店舗別仕入一覧表　帳票出力（プレビュー・即印字・ＰＤＦ）
    '
    '=========================================================================================

#Region "フィールド"
    ''' <summary>
    ''' Created in Load, not with the form: the report fixes gdtbMain's row count when it is
    ''' constructed, and the function-key handler creates this form before the data fetch.
    ''' </summary>
    Friend mrptOut As RptMT2351_Out
#End Region

    '=========================================================================================
    '　処理概要：初期処理
    '　関 数 名：mFrmRptPrint_Load
    '　処理説明：帳票を作成する（プレビューの場合は画面に表示する）
    '=========================================================================================
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = gHeaderTitle

        'ファンクションパネル（進捗表示）を帳票に渡す
        gcntFP = gFrmプリント範囲.CntFP

        '印刷SEQの取得
        gobjCommDB.pfcPrintSEQ_Get()

        '帳票の作成
        mrptOut = New RptMT2351_Out
        mrptOut.Run()

        'プレビュー
        If gintPrintType = 1 Then
            Me.Viewer1.Document = mrptOut.Document
        End If

    End Sub

    '=========================================================================================
    '　処理概要：出力処理
    '　関 数 名：mFrmRptPrint_Shown
    '　処理説明：即印字・ＰＤＦ出力を行い、画面を閉じる
    '=========================================================================================
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        If gintPrintType <> 2 And gintPrintType <> 3 Then
            Exit Sub
        End If

        Try
            Select Case gintPrintType
                Case 2
                    '即印字（プリンター名が空白の場合は通常使うプリンター）
                    mrptOut.Document.Print(Trim(gstrPrinterNm))

                Case 3
                    'ＰＤＦ出力（保存ダイアログで指定したファイル）
                    Dim objPdf As New DataDynamics.ActiveReports.PdfExport
                    objPdf.Export(mrptOut.Document, gobjCommDB.mstrCSV_Write_File_Name)
            End Select

        Catch err As Exception
            MsgBox(err.Message, MsgBoxStyle.Exclamation, gstrPGMID)
            '出力できなかった（終了メッセージを出さない）
            Me.DialogResult = DialogResult.Abort
            Exit Sub
        End Try

        '終了（ShowDialog を終える）
        Me.DialogResult = DialogResult.OK

    End Sub

End Class
