'=========================================================================================
' Stand-in for the suite's common library: the range dialog Frmプリント範囲 (print range).
' Built in code and laid out from the definition arrays the program hands in before
' ShowDialog: range boxes, check and radio groups, header panel, function-key panel, the
' free-selection forms, the input checks and the staff number (Shift+F1).
'=========================================================================================
Imports System.Data.OracleClient
Imports System.Text.RegularExpressions

Public Class Frmプリント範囲
    Inherits Form

#Region "イベント"
    Public Event Frmプリント範囲_ShownGo(ByVal e As Integer)
    Public Event Frmプリント範囲_Disp_New_Go(ByVal e As Integer)
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)
    Public Event Frmプリント範囲_Got(ByVal e As Integer)
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)
#End Region

#Region "メンバー"
    Public gudt項目Data() As udt項目Data
    Public gudtチェックボックス項目Data() As udtチェックボックス項目Data
    Public gudtラジオボックス項目Data() As udtチェックボックス項目Data
    Public gudtCommandData() As udtCommandData

    Public CntHP As New CntHP
    Public CntFP As New CntFP
    ''' <summary>Enabled keys 1-24 (13-24 = Shift+F1-F12); applied by subFkey_Function.</summary>
    Public Fkey(24) As Boolean

    Public mblnChk_Cancel As Boolean
    Public gblnSNAME_Home_get As Boolean
    Public mstr画面定義_File As String
    Public gobjCommDB As ClsCommDB
    Public mcnnMate As OracleConnection
    Public glngIni担当者 As Long
    ''' <summary>True while a shown box holds a wrong value.</summary>
    Public mblnERR_On As Boolean

    Public lbl年月 As New Label
    Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To,
           txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo,
           txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo,
           txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番To,
           txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To, txt年月日From, txt年月日To,
           txt年月日２From, txt年月日２To, txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To,
           txt店舗１From, txt店舗１To As New NnsTextBox.NnsTextBox
    Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8,
           chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8 As New CheckBox
    Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8,
           rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8,
           rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As New RadioButton

    Public gFrm店舗選択 As New Frm店舗選択
    Public gFrm部門選択 As New Frm部門選択
    Public gFrm仕入選択 As New Frm仕入選択
    Public gFrmメーカー選択 As New Frmメーカー選択
    Public gFrm季節選択 As New Frm季節選択

    ' Per item number (1-28): caption, From/To boxes, '～', selection button; shown range boxes.
    Private ReadOnly mlbl項目(28) As Label
    Private ReadOnly mtxtFrom(28) As NnsTextBox.NnsTextBox
    Private ReadOnly mtxtTo(28) As NnsTextBox.NnsTextBox
    Private ReadOnly mlbl範囲(28) As Label
    Private ReadOnly mbtn選択(28) As Button
    Private ReadOnly mbln範囲(28) As Boolean
    ' Groups: check 1-2, radio 1-3, entries 1-8.
    Private ReadOnly mgbxChk(2), mgbxRbn(3) As GroupBox
    Private ReadOnly mchk(2)(), mrbn(3)() As ButtonBase
    Private mblnLayout As Boolean
    Private Shared ReadOnly mregNum As New Regex("^-?[0-9]{1,18}$")
#End Region

    Public Sub New()
        Font = New Font("IPAGothic", 9)
        AutoScaleMode = AutoScaleMode.None
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        KeyPreview = True
        ClientSize = New Size(1010, 724)
        CntHP.Dock = DockStyle.Top
        CntFP.Dock = DockStyle.Bottom
        Controls.Add(CntHP)
        Controls.Add(CntFP)
        AddHandler CntFP.cntFP_KeyClick, AddressOf subFkey_Go

        Dim intNo() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 27}
        Dim txtF() As NnsTextBox.NnsTextBox = {txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From,
            txt仕入先From, txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom,
            txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From, txt年月日３From,
            txt年月日４From, txt店舗１From}
        Dim txtT() As NnsTextBox.NnsTextBox = {txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To,
            txt仕入先To, txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo,
            txtレジTo, txt品番To, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To, txt年月日３To,
            txt年月日４To, txt店舗１To}
        For k As Integer = 0 To intNo.Length - 1
            Dim n As Integer = intNo(k)
            mtxtFrom(n) = txtF(k)
            mtxtTo(n) = txtT(k)
            mlbl項目(n) = If(n = 2, lbl年月, New Label)
            mlbl項目(n).AutoSize = True
            mlbl範囲(n) = New Label With {.Text = "～", .AutoSize = True}
            Controls.AddRange(New Control() {mlbl項目(n), mlbl範囲(n)})
            For Each txt As NnsTextBox.NnsTextBox In {txtF(k), txtT(k)}
                txt.Tag = n
                AddHandler txt.Enter, AddressOf txt_Enter
                AddHandler txt.Leave, AddressOf txt_Leave
                AddHandler txt.Click, Sub(s As Object, e As EventArgs) RaiseEvent Frmプリント範囲_TxtIn(CInt(s.Tag))
                AddHandler txt.TextChanged, AddressOf txt_TextChanged
                If n <> 16 Then AddHandler txt.KeyPress, AddressOf txt数字_KeyPress
                Controls.Add(txt)
            Next
        Next
        For Each n As Integer In {1, 6, 7, 8, 19}
            mbtn選択(n) = New Button With {.Text = "自由選択…", .Tag = n, .Size = New Size(96, 24)}
            AddHandler mbtn選択(n).Click, AddressOf btn選択_Click
            Controls.Add(mbtn選択(n))
        Next
        For Each c As Control In Controls
            c.Visible = (c Is CntHP OrElse c Is CntFP)
        Next

        mchk(1) = {Nothing, chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8}
        mchk(2) = {Nothing, chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8}
        mrbn(1) = {Nothing, rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8}
        mrbn(2) = {Nothing, rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8}
        mrbn(3) = {Nothing, rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8}
        For g As Integer = 1 To 3
            If g <= 2 Then mgbxChk(g) = fnc群作成(mchk(g), g, AddressOf chk_CheckedChanged)
            mgbxRbn(g) = fnc群作成(mrbn(g), 10 + g, AddressOf rbn_CheckedChanged)
        Next
    End Sub

    Private Function fnc群作成(ByVal btn() As ButtonBase, ByVal intGrp As Integer, ByVal hdl As EventHandler) As GroupBox
        Dim gbx As New GroupBox With {.Tag = intGrp, .Visible = False, .TabIndex = 900 + intGrp}
        For j As Integer = 1 To 8
            btn(j).Tag = j
            btn(j).AutoSize = True
            If TypeOf btn(j) Is CheckBox Then
                AddHandler DirectCast(btn(j), CheckBox).CheckedChanged, hdl
            Else
                AddHandler DirectCast(btn(j), RadioButton).CheckedChanged, hdl
            End If
            gbx.Controls.Add(btn(j))
        Next
        Controls.Add(gbx)
        Return gbx
    End Function

#Region "画面作成"
    '=========================================================================================
    '　処理概要：画面作成
    '　処理説明：定義配列から各項目・グループを配置し、初期値を表示する
    '=========================================================================================
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If gobjCommDB IsNot Nothing AndAlso gobjCommDB.Xml初期設定 IsNot Nothing Then
            glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
        End If
        sub画面作成()
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        RaiseEvent Frmプリント範囲_ShownGo(0)
        RaiseEvent Frmプリント範囲_Disp_New_Go(0)
    End Sub

    Private Sub sub画面作成()
        Dim intRight As Integer = 1010, intBottom As Integer = 620
        mblnLayout = True
        For n As Integer = 1 To 28
            If mtxtFrom(n) Is Nothing Then Continue For
            Dim udt As New udt項目Data
            If gudt項目Data IsNot Nothing AndAlso n <= UBound(gudt項目Data) Then udt = gudt項目Data(n)
            Dim blnShow As Boolean = udt.mintFlag <> 0
            Dim blnFree As Boolean = blnShow AndAlso (udt.mintFlag = 10 OrElse udt.mintFlag = 11) AndAlso mbtn選択(n) IsNot Nothing
            mbln範囲(n) = blnShow AndAlso Not blnFree
            Dim x As Integer = udt.mintPosX + 110, y As Integer = udt.mintPosY
            Dim w As Integer = Math.Max(3, udt.mintNnsMaxByte) * 7 + 10

            mlbl項目(n).Text = If(udt.mstrName, "").Replace("*", "").Trim()
            mlbl項目(n).Location = New Point(udt.mintPosX, y + 4)
            mlbl項目(n).Visible = blnShow
            For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(n), mtxtTo(n)}
                txt.MaxLength = If(udt.mintNnsMaxByte > 0, udt.mintNnsMaxByte, 32767)
                txt.Size = New Size(w, 22)
                txt.TabIndex = udt.mintIndex * 3 + If(txt Is mtxtTo(n), 2, 0)
            Next
            If n = 16 Then
                mtxtFrom(n).Text = If(udt.mstrInitFrom, "").Trim()
                mtxtTo(n).Text = If(udt.mstrInitTo, "").Trim()
            Else
                mtxtFrom(n).Text = fnc初期値(udt.mlngInitFrom, udt.mintKey)
                mtxtTo(n).Text = fnc初期値(udt.mlngInitTo, udt.mintKey)
            End If
            ' A processing store other than 99999 in the settings is fixed: the store boxes hold it and take no input.
            If n = 1 AndAlso gobjCommDB IsNot Nothing AndAlso gobjCommDB.Xml初期設定 IsNot Nothing AndAlso Val(gobjCommDB.Xml初期設定.Xml処理店舗) <> 99999 Then
                mtxtFrom(n).Text = CStr(Val(gobjCommDB.Xml初期設定.Xml処理店舗))
                mtxtTo(n).Text = mtxtFrom(n).Text
                mtxtFrom(n).Enabled = False
                mtxtTo(n).Enabled = False
            End If
            mtxtFrom(n).Location = New Point(x, y)
            mlbl範囲(n).Location = New Point(x + w + 4, y + 4)
            mtxtTo(n).Location = New Point(x + w + 24, y)
            mtxtFrom(n).Visible = mbln範囲(n)
            mlbl範囲(n).Visible = mbln範囲(n) AndAlso udt.mintToTxtFlag = 1
            mtxtTo(n).Visible = mbln範囲(n) AndAlso udt.mintToTxtFlag = 1
            If mbtn選択(n) IsNot Nothing Then
                mbtn選択(n).Location = New Point(x, y - 1)
                mbtn選択(n).TabIndex = udt.mintIndex * 3
                mbtn選択(n).Visible = blnFree
            End If
            If blnShow Then
                intRight = Math.Max(intRight, x + 2 * w + 34)
                intBottom = Math.Max(intBottom, y + 34)
            End If
        Next

        For g As Integer = 1 To 3
            If g <= 2 Then sub群配置(mgbxChk(g), mchk(g), gudtチェックボックス項目Data, g, intRight, intBottom)
            sub群配置(mgbxRbn(g), mrbn(g), gudtラジオボックス項目Data, g, intRight, intBottom)
        Next
        ClientSize = New Size(intRight, intBottom + CntFP.Height)
        mblnLayout = False
        mblnERR_On = Not fnc全項目Chk()
    End Sub

    Private Sub sub群配置(ByVal gbx As GroupBox, ByVal btn() As ButtonBase, ByVal udtAll() As udtチェックボックス項目Data,
                          ByVal g As Integer, ByRef intRight As Integer, ByRef intBottom As Integer)
        Dim udt As New udtチェックボックス項目Data
        If udtAll IsNot Nothing AndAlso g <= UBound(udtAll) Then udt = udtAll(g)
        Dim obj As Object = udt
        gbx.Text = If(udt.mstrGbxNm, "").Trim()
        gbx.Bounds = New Rectangle(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
        gbx.Visible = udt.mintFlag = 1
        If udt.mintFlag = 1 Then
            intRight = Math.Max(intRight, gbx.Right + 10)
            intBottom = Math.Max(intBottom, gbx.Bottom + 10)
        End If
        For j As Integer = 1 To 8
            Dim objBtn As Object = btn(j)
            objBtn.Checked = False
            btn(j).Text = If(fnc項目値(obj, "mstrchkNm" & j), "").ToString.Trim()
            btn(j).Location = New Point(CInt(fnc項目値(obj, "mintchkNm" & j & "_X")), CInt(fnc項目値(obj, "mintchkNm" & j & "_Y")))
            btn(j).Visible = CBool(fnc項目値(obj, "mblnchkNm" & j & "Flag"))
        Next
        For j As Integer = 1 To 3
            Dim objBtn As Object = btn(j)
            If CBool(fnc項目値(obj, "mblnchkNm" & j & "_Chk")) Then objBtn.Checked = True
        Next
    End Sub

    Private Shared Function fnc項目値(ByVal obj As Object, ByVal strField As String) As Object
        Return GetType(udtチェックボックス項目Data).GetField(strField).GetValue(obj)
    End Function

    ''' <summary>Initial value of a box: a date item (key 1) of initial 0 shows today.</summary>
    Private Shared Function fnc初期値(ByVal lngInit As Long, ByVal intKey As Integer) As String
        If intKey = 1 AndAlso lngInit = 0 Then Return Format(Now, "yyyyMMdd")
        Return CStr(lngInit)
    End Function
#End Region

#Region "入力チェック"
    ''' <summary>Is the item right: digits in its shown boxes, a date item's From a real date, From not over To? Item 16 is text.</summary>
    Private Function fnc項目Chk(ByVal n As Integer) As Boolean
        If n < 1 OrElse n > 28 OrElse Not mbln範囲(n) OrElse n = 16 Then Return True
        If Not mregNum.IsMatch(mtxtFrom(n).Text) Then Return False
        ' A date item (key 1) holds a real date, yyyyMMdd.
        Dim dte As Date
        If gudt項目Data(n).mintKey = 1 AndAlso Not Date.TryParseExact(mtxtFrom(n).Text, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dte) Then Return False
        If gudt項目Data(n).mintToTxtFlag <> 1 Then Return True
        Return mregNum.IsMatch(mtxtTo(n).Text) AndAlso CDec(mtxtFrom(n).Text) <= CDec(mtxtTo(n).Text)
    End Function

    Private Function fnc全項目Chk() As Boolean
        Return Enumerable.Range(1, 28).All(AddressOf fnc項目Chk)
    End Function

    Private Function fncMemo(ByVal n As Integer) As String
        If gudt項目Data Is Nothing OrElse n > UBound(gudt項目Data) Then Return ""
        Return If(gudt項目Data(n).mstrMemo1, "").Trim()
    End Function

    Private Sub subMsg(ByVal strMsg As String)
        CntFP.mcntFPstrMsg = strMsg
        CntFP.cntsubFP_Disp(5)
    End Sub
#End Region

#Region "テキストイベント"
    Private Sub txt_Enter(ByVal sender As Object, ByVal e As EventArgs)
        Dim n As Integer = CInt(sender.Tag)
        CType(sender, TextBox).SelectAll()
        If Not mblnERR_On Then subMsg(fncMemo(n))
        RaiseEvent Frmプリント範囲_Got(n)
    End Sub

    Private Sub txt_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim n As Integer = CInt(sender.Tag)
        If Not mblnChk_Cancel Then
            If Not fnc項目Chk(n) Then
                mblnERR_On = True
                subMsg(fncMemo(n))
            ElseIf fnc全項目Chk() Then
                mblnERR_On = False
            End If
        End If
        RaiseEvent Frmプリント範囲_Lost(n)
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mblnLayout Then Exit Sub
        If mblnERR_On AndAlso fnc全項目Chk() Then mblnERR_On = False
        RaiseEvent Frmプリント範囲_Txtchg(CInt(sender.Tag))
    End Sub

    Private Sub txt数字_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Not Char.IsControl(e.KeyChar) AndAlso (e.KeyChar < "0"c OrElse e.KeyChar > "9"c) Then e.Handled = True
    End Sub

    Private Sub chk_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mblnLayout Then Exit Sub
        Dim j As Integer = CInt(sender.Tag)
        If CInt(sender.Parent.Tag) = 1 Then
            RaiseEvent Frmプリント範囲_Chk1Chg(j)
        Else
            RaiseEvent Frmプリント範囲_Chk2chg(j)
        End If
    End Sub

    Private Sub rbn_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mblnLayout OrElse Not sender.Checked Then Exit Sub
        Dim j As Integer = CInt(sender.Tag)
        Select Case CInt(sender.Parent.Tag)
            Case 11 : RaiseEvent Frmプリント範囲_Rbn1Chg(j)
            Case 12 : RaiseEvent Frmプリント範囲_Rbn2Chg(j)
            Case Else : RaiseEvent Frmプリント範囲_Rbn3Chg(j)
        End Select
    End Sub

    Private Sub btn選択_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Frm選択
        Select Case CInt(sender.Tag)
            Case 1 : frm = gFrm店舗選択
            Case 6 : frm = gFrm部門選択
            Case 7 : frm = gFrm仕入選択
            Case 8 : frm = gFrmメーカー選択
            Case Else : frm = gFrm季節選択
        End Select
        frm.mcnnMate = mcnnMate
        frm.ShowDialog(Me)
        sender.Focus()      ' Mono does not give the key focus back by itself
    End Sub
#End Region

#Region "ファンクションキー"
    '=========================================================================================
    '　処理概要：ファンクションキー有効設定
    '　関 数 名：subFkey_Function
    '=========================================================================================
    Public Sub subFkey_Function()
        For i As Integer = 1 To 24
            CntFP.mbtnKey(i).Enabled = Fkey(i)
        Next
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            subFkey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        ElseIf e.KeyCode = Keys.Enter AndAlso TypeOf ActiveControl Is TextBox Then
            e.Handled = True
            e.SuppressKeyPress = True
            SelectNextControl(ActiveControl, True, True, True, True)
        End If
    End Sub

    ''' <summary>Key n (1-24), pressed or clicked: raises Out(n) when Fkey(n); 13 then asks for the staff number.</summary>
    Private Sub subFkey_Go(ByVal n As Integer)
        If n < 1 OrElse n > 24 OrElse Not Fkey(n) Then Exit Sub
        If Not mblnChk_Cancel AndAlso TypeOf ActiveControl Is NnsTextBox.NnsTextBox AndAlso
           Not fnc項目Chk(CInt(ActiveControl.Tag)) Then mblnERR_On = True
        Dim ctl As Control = ActiveControl
        RaiseEvent Frmプリント範囲_Out(n)
        If n = 13 Then sub担当者入力()
        ' Under Mono the key focus does not come back by itself once a window the key opened closes.
        If Visible AndAlso ctl IsNot Nothing Then ctl.Focus()
    End Sub

    '=========================================================================================
    '　処理概要：担当者変更（Shift+F1）
    '　処理説明：担当者番号を入力させ、glngIni担当者とヘッダーに反映する
    '=========================================================================================
    Private Sub sub担当者入力()
        Using frm As New Form With {.Name = "Frm担当者入力", .Text = "担当者", .Font = Font,
                .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent,
                .MaximizeBox = False, .MinimizeBox = False, .ClientSize = New Size(260, 90)}
            Dim txt As New NnsTextBox.NnsTextBox With {.Name = "txt担当者", .MaxLength = 5, .Location = New Point(150, 12),
                .Size = New Size(60, 22), .Text = Format(glngIni担当者, "00000")}
            Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK,
                .Location = New Point(92, 52), .Size = New Size(76, 28)}
            Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "キャンセル", .DialogResult = DialogResult.Cancel,
                .Location = New Point(174, 52), .Size = New Size(80, 28)}
            AddHandler txt.KeyPress, AddressOf txt数字_KeyPress
            frm.Controls.AddRange(New Control() {New Label With {.Text = "担当者番号:", .Location = New Point(12, 16), .AutoSize = True},
                                                 txt, btnOK, btnCancel})
            frm.AcceptButton = btnOK
            frm.CancelButton = btnCancel
            If frm.ShowDialog(Me) = DialogResult.OK AndAlso mregNum.IsMatch(txt.Text) Then
                glngIni担当者 = CLng(txt.Text)
                CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                CntHP.mcntHP_Disp()
            End If
        End Using
    End Sub
#End Region

End Class
