'=========================================================================================
' Stand-in for the suite's common library's aggregation form (the maker's, not served).
' The program fills the parameters (subPara_new, gPara基本, gPara取得, the free lists), then
' ShowDialog runs one SELECT on urtzm through gcnnMate with a small progress window and a
' Cancel button, and leaves the result in gudtOutTable_1.
'=========================================================================================
Imports System.Data.OracleClient

Public Class Frm集計明細
    Inherits Form

#Region "パラメータ構造体"
    ''' <summary>One search key: a From-To filter and its place in GROUP BY (below 0 = not grouped).</summary>
    Public Structure udtPara基本
        Public blnWhereFlag As Boolean
        Public lngFrom As Long
        Public lngTo As Long
        Public intGroup As Integer
    End Structure

    ''' <summary>One column to fetch (gPara取得) or one detail switch (gPara明細).</summary>
    Public Structure udtParaFlag
        Public blnGetFlag As Boolean
    End Structure

    ''' <summary>An optimizer hint, put into the SQL text as it is.</summary>
    Public Structure udtParaヒント
        Public strHinto As String
    End Structure
#End Region

#Region "フィールド"
    Public gcnnMate As OracleConnection

    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gblnFrmDisp As Boolean
    Public gintTanaDate As Integer

    Public gPara基本(60) As udtPara基本
    Public gPara取得(60) As udtParaFlag
    Public gPara明細(10) As udtParaFlag
    Public gParaヒント(10) As udtParaヒント

    '自由選択（コードの一覧）
    Public mudtTENPO_SET() As Integer
    Public mintTENPO_Free_MAX As Integer
    Public mblnTenpoFree As Boolean
    Public mudtBUMON_SET() As Integer
    Public mintBUMON_Free_MAX As Integer
    Public mblnBumonFree As Boolean
    Public mudtSIIRE_SET() As Integer
    Public mintSIIRE_Free_MAX As Integer
    Public mblnSiireFree As Boolean
    Public mudtMAKER_SET() As Integer
    Public mintMAKER_Free_MAX As Integer
    Public mblnMakerFree As Boolean
    Public mudtKISETU_SET() As Integer
    Public mintKISETU_Free_MAX As Integer
    Public mblnKisetuFree As Boolean

    Public gblnCancel As Boolean
    Public gudtOutTable_1 As DataTable

    ''' <summary>gPara基本 index → urtzm column; the result column of a grouped key is "G" + column.</summary>
    Private Shared ReadOnly mintKeyNo() As Integer = {1, 3, 4, 5, 6, 7, 8, 29, 37, 41, 43}
    Private Shared ReadOnly mstrKeyCol() As String =
        {"hiduke", "tenpo", "daibunrui", "bunrui", "bumon", "siire", "maker", "kisetu", "color", "nyuko", "size"}

    Private WithEvents lblMsg As New Label
    Private WithEvents btnCancel As New Button
    Private mexcError As Exception
#End Region

#Region "初期処理"
    Public Sub New()
        Me.Text = "集計処理"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(360, 110)
        lblMsg.SetBounds(12, 15, 336, 40)
        lblMsg.TextAlign = ContentAlignment.MiddleCenter
        btnCancel.Name = "btnCancel"
        btnCancel.Text = "キャンセル"
        btnCancel.SetBounds(130, 65, 100, 30)
        Me.Controls.Add(lblMsg)
        Me.Controls.Add(btnCancel)
        subPara_new()
    End Sub

    '=========================================================================================
    '　処理概要：パラメータ初期化
    '　関 数 名：subPara_new
    '=========================================================================================
    Public Sub subPara_new()
        Dim intI As Integer
        For intI = 0 To UBound(gPara基本)
            gPara基本(intI).blnWhereFlag = False
            gPara基本(intI).lngFrom = 0
            gPara基本(intI).lngTo = 0
            gPara基本(intI).intGroup = -1
            gPara取得(intI).blnGetFlag = False
        Next
        For intI = 0 To UBound(gPara明細)
            gPara明細(intI).blnGetFlag = False
            gParaヒント(intI).strHinto = ""
        Next
        ReDim mudtTENPO_SET(-1) : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
        ReDim mudtBUMON_SET(-1) : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
        ReDim mudtSIIRE_SET(-1) : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
        ReDim mudtMAKER_SET(-1) : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
        ReDim mudtKISETU_SET(-1) : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False
        gblnCancel = False
    End Sub
#End Region

#Region "集計処理"
    '=========================================================================================
    '　処理概要：集計の実行（画面表示指定のときは進捗とキャンセルの窓を出す）
    '　関 数 名：ShowDialog
    '=========================================================================================
    Public Shadows Function ShowDialog() As DialogResult
        gblnCancel = False
        mexcError = Nothing
        If Not gblnFrmDisp Then
            sub集計実行()
            Return DialogResult.OK
        End If

        lblMsg.Text = "データを集計中です。しばらくお待ちください。"
        btnCancel.Enabled = True
        MyBase.ShowDialog()
        If mexcError IsNot Nothing Then Throw mexcError
        Return If(gblnCancel, DialogResult.Cancel, DialogResult.OK)
    End Function

    ''' <summary>Starts the fetch once the window is on screen (each time it is shown).</summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf sub集計実行_画面))
    End Sub

    Private Sub sub集計実行_画面()
        Try
            Me.Refresh()
            Application.DoEvents()
            If Not gblnCancel Then sub集計実行()
        Catch ex As Exception
            mexcError = ex
        End Try
        ' Ends ShowDialog: under a window manager Close is dropped while another modal form is active.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        gblnCancel = True
        btnCancel.Enabled = False
    End Sub

    '=========================================================================================
    '　処理概要：SELECT文の作成と実行（値はすべてパラメータ）
    '　関 数 名：sub集計実行
    '=========================================================================================
    Private Sub sub集計実行()
        Dim cmd As New OracleCommand("", gcnnMate)
        Dim lstSelect As New List(Of String)
        Dim lstWhere As New List(Of String)
        Dim lstGroup As New List(Of String)
        Dim dtbOut As New DataTable
        Dim intI As Integer
        Dim intJ As Integer

        lstWhere.Add("kaisya = :kaisya")
        cmd.Parameters.Add(New OracleParameter(":kaisya", ClsCommDB.mintKAISYA_Current))

        '集計キー（intGroup の順）
        Dim intKeys = Enumerable.Range(0, mintKeyNo.Length).
            Where(Function(k) gPara基本(mintKeyNo(k)).intGroup >= 0).
            OrderBy(Function(k) gPara基本(mintKeyNo(k)).intGroup).ToList
        For Each intK In intKeys
            Dim strG As String = "G" & mstrKeyCol(intK).ToUpper
            lstSelect.Add(mstrKeyCol(intK) & " AS " & strG)
            lstGroup.Add(mstrKeyCol(intK))
            dtbOut.Columns.Add(strG, GetType(Long))
        Next

        '取得項目
        If gPara取得(53).blnGetFlag Then
            lstSelect.Add("COALESCE(SUM(sir_kosu),0) AS SIRALL_KOSU")
            lstSelect.Add("COALESCE(SUM(sir_dkei),0) AS SIRALL_DKEI")
        End If
        If gPara取得(28).blnGetFlag Then
            lstSelect.Add("COALESCE(SUM(yos_dkei),0) AS YOS_S_DKEI")
        End If
        For intI = intKeys.Count To lstSelect.Count - 1
            dtbOut.Columns.Add(lstSelect(intI).Substring(lstSelect(intI).LastIndexOf(" ") + 1), GetType(Decimal))
        Next

        '検索条件（範囲または自由選択の一覧）
        For intI = 0 To mintKeyNo.Length - 1
            Dim intNo As Integer = mintKeyNo(intI)
            If Not gPara基本(intNo).blnWhereFlag Then Continue For
            Dim intCodes() As Integer = fncFreeCodes(intNo)
            If intCodes Is Nothing Then
                lstWhere.Add(mstrKeyCol(intI) & " BETWEEN :f" & intNo & " AND :t" & intNo)
                cmd.Parameters.Add(New OracleParameter(":f" & intNo, gPara基本(intNo).lngFrom))
                cmd.Parameters.Add(New OracleParameter(":t" & intNo, gPara基本(intNo).lngTo))
            ElseIf intCodes.Length = 0 Then
                lstWhere.Add("1 = 0")
            Else
                Dim lstIn As New List(Of String)
                For intJ = 0 To intCodes.Length - 1
                    lstIn.Add(":l" & intNo & "_" & intJ)
                    cmd.Parameters.Add(New OracleParameter(lstIn(intJ), intCodes(intJ)))
                Next
                lstWhere.Add(mstrKeyCol(intI) & " IN (" & String.Join(", ", lstIn) & ")")
            End If
        Next

        cmd.CommandText = "SELECT " & gParaヒント(4).strHinto & " " & String.Join(", ", lstSelect) &
            " FROM urtzm WHERE " & String.Join(" AND ", lstWhere)
        If lstGroup.Count > 0 Then
            cmd.CommandText &= " GROUP BY " & String.Join(", ", lstGroup) & " ORDER BY " & String.Join(", ", lstGroup)
        End If

        '結果の取得（表示中は行ごとにキャンセルを受け付ける）
        Using rdr As IDataReader = cmd.ExecuteReader()
            Do While rdr.Read()
                Dim dROW As DataRow = dtbOut.NewRow
                For intI = 0 To dtbOut.Columns.Count - 1
                    dROW(intI) = rdr.GetValue(intI)
                Next
                dtbOut.Rows.Add(dROW)
                If gblnFrmDisp AndAlso dtbOut.Rows.Count Mod 100 = 0 Then
                    lblMsg.Text = "データを集計中です。（" & dtbOut.Rows.Count & " 件）"
                    Application.DoEvents()
                    If gblnCancel Then Exit Sub
                End If
            Loop
        End Using

        If gintDataTableNo = 1 Then
            gudtOutTable_1 = dtbOut
        End If
    End Sub

    ''' <summary>The listed codes when the key is in free-selection mode, else Nothing.</summary>
    Private Function fncFreeCodes(ByVal intNo As Integer) As Integer()
        Dim blnFree As Boolean
        Dim intCodes() As Integer = Nothing
        Dim intMax As Integer
        Select Case intNo
            Case 3 : blnFree = mblnTenpoFree : intCodes = mudtTENPO_SET : intMax = mintTENPO_Free_MAX
            Case 6 : blnFree = mblnBumonFree : intCodes = mudtBUMON_SET : intMax = mintBUMON_Free_MAX
            Case 7 : blnFree = mblnSiireFree : intCodes = mudtSIIRE_SET : intMax = mintSIIRE_Free_MAX
            Case 8 : blnFree = mblnMakerFree : intCodes = mudtMAKER_SET : intMax = mintMAKER_Free_MAX
            Case 29 : blnFree = mblnKisetuFree : intCodes = mudtKISETU_SET : intMax = mintKISETU_Free_MAX
        End Select
        If Not blnFree Then Return Nothing
        If intCodes Is Nothing Then Return New Integer() {}
        Return intCodes.Take(Math.Min(intMax, intCodes.Length)).ToArray
    End Function
#End Region

End Class
