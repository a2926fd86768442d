'=========================================================================================
' Stand-in for the suite's common library: the free-selection forms of the range dialog
' (stores, departments, suppliers, makers, seasons). Each lists the codes and names of its
' master for the current company to tick; OK keeps every code with its tick.
'=========================================================================================
Imports System.Data.OracleClient

Public Structure udt店舗選択
    Public blnTSEL As Boolean
    Public intCd As Integer
End Structure

Public Structure udt部門選択
    Public blnBSEL As Boolean
    Public intCd As Integer
End Structure

Public Structure udt選択
    Public blnSEL As Boolean
    Public intCd As Integer
End Structure

''' <summary>Common part of the selection forms: the list of a master and the OK button.</summary>
Public MustInherit Class Frm選択
    Inherits Form

    Friend mcnnMate As OracleConnection
    Private ReadOnly mstrTable As String
    Private ReadOnly mlstCd As New List(Of Integer)
    Private ReadOnly lst選択 As New CheckedListBox With {.Name = "lst選択", .Location = New Point(8, 8),
        .Size = New Size(300, 300), .CheckOnClick = True}

    Protected Sub New(ByVal strTitle As String, ByVal strTable As String)
        mstrTable = strTable
        Text = strTitle
        Font = New Font("IPAGothic", 10)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False : MinimizeBox = False
        ClientSize = New Size(316, 352)
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(146, 316), .Size = New Size(76, 28)}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "キャンセル", .Location = New Point(228, 316),
            .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}
        AddHandler btnOK.Click, AddressOf btnOK_Click
        Controls.AddRange(New Control() {lst選択, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>Is the code ticked in the kept selection?</summary>
    Protected MustOverride Function fnc選択中(ByVal intCd As Integer) As Boolean
    ''' <summary>Keeps all listed codes with their ticks.</summary>
    Protected MustOverride Sub sub選択格納(ByVal intCd() As Integer, ByVal blnSel() As Boolean)

    '=========================================================================================
    '　処理概要：マスタ一覧の表示
    '　処理説明：会社のコード・名称を一覧にし、前回の選択をチェックする
    '=========================================================================================
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        lst選択.Items.Clear()
        mlstCd.Clear()
        Dim cmd As New OracleCommand("SELECT cd, nm FROM " & mstrTable & " WHERE kaisya = :kaisya ORDER BY cd", mcnnMate)
        cmd.Parameters.Add(New OracleParameter(":kaisya", ClsCommDB.mintKAISYA_Current))
        Using rdr As IDataReader = cmd.ExecuteReader()
            While rdr.Read()
                Dim intCd As Integer = CInt(rdr("cd"))
                mlstCd.Add(intCd)
                lst選択.Items.Add(Format(intCd, "0") & "  " & CStr(rdr("nm")), fnc選択中(intCd))
            End While
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnSel(mlstCd.Count - 1) As Boolean
        For i As Integer = 0 To mlstCd.Count - 1
            blnSel(i) = lst選択.GetItemChecked(i)
        Next
        sub選択格納(mlstCd.ToArray, blnSel)
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class

Public Class Frm店舗選択
    Inherits Frm選択
    Public mintTenpo_Max As Integer
    Public mudtTENPO_SET() As udt店舗選択 = {}

    Public Sub New()
        MyBase.New("店舗選択", "tenpo")
    End Sub

    Protected Overrides Function fnc選択中(ByVal intCd As Integer) As Boolean
        Return mudtTENPO_SET.Take(mintTenpo_Max).Any(Function(u) u.blnTSEL AndAlso u.intCd = intCd)
    End Function

    Protected Overrides Sub sub選択格納(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
        mintTenpo_Max = intCd.Length
        ReDim mudtTENPO_SET(intCd.Length - 1)
        For i As Integer = 0 To intCd.Length - 1
            mudtTENPO_SET(i).intCd = intCd(i)
            mudtTENPO_SET(i).blnTSEL = blnSel(i)
        Next
    End Sub
End Class

Public Class Frm部門選択
    Inherits Frm選択
    Public mintBumon_Max As Integer
    Public mudtBUMON_SET() As udt部門選択 = {}

    Public Sub New()
        MyBase.New("部門選択", "bumon")
    End Sub

    Protected Overrides Function fnc選択中(ByVal intCd As Integer) As Boolean
        Return mudtBUMON_SET.Take(mintBumon_Max).Any(Function(u) u.blnBSEL AndAlso u.intCd = intCd)
    End Function

    Protected Overrides Sub sub選択格納(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
        mintBumon_Max = intCd.Length
        ReDim mudtBUMON_SET(intCd.Length - 1)
        For i As Integer = 0 To intCd.Length - 1
            mudtBUMON_SET(i).intCd = intCd(i)
            mudtBUMON_SET(i).blnBSEL = blnSel(i)
        Next
    End Sub
End Class

Public Class Frm仕入選択
    Inherits Frm選択
    Public mintSiire_Max As Integer
    Public mudtSiire_SET() As udt選択 = {}

    Public Sub New()
        MyBase.New("仕入先選択", "siire")
    End Sub

    Protected Overrides Function fnc選択中(ByVal intCd As Integer) As Boolean
        Return fnc選択有(mudtSiire_SET, mintSiire_Max, intCd)
    End Function

    Protected Overrides Sub sub選択格納(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
        mintSiire_Max = intCd.Length
        mudtSiire_SET = fnc選択作成(intCd, blnSel)
    End Sub
End Class

Public Class Frmメーカー選択
    Inherits Frm選択
    Public mintmaker_Max As Integer
    Public mudtmaker_SET() As udt選択 = {}

    Public Sub New()
        MyBase.New("メーカー選択", "maker")
    End Sub

    Protected Overrides Function fnc選択中(ByVal intCd As Integer) As Boolean
        Return fnc選択有(mudtmaker_SET, mintmaker_Max, intCd)
    End Function

    Protected Overrides Sub sub選択格納(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
        mintmaker_Max = intCd.Length
        mudtmaker_SET = fnc選択作成(intCd, blnSel)
    End Sub
End Class

Public Class Frm季節選択
    Inherits Frm選択
    Public mintKisetu_Max As Integer
    Public mudtKISETU_SET() As udt選択 = {}

    Public Sub New()
        MyBase.New("季節選択", "kisetu")
    End Sub

    Protected Overrides Function fnc選択中(ByVal intCd As Integer) As Boolean
        Return fnc選択有(mudtKISETU_SET, mintKisetu_Max, intCd)
    End Function

    Protected Overrides Sub sub選択格納(ByVal intCd() As Integer, ByVal blnSel() As Boolean)
        mintKisetu_Max = intCd.Length
        mudtKISETU_SET = fnc選択作成(intCd, blnSel)
    End Sub
End Class

Friend Module Mod選択
    Friend Function fnc選択有(ByVal udt() As udt選択, ByVal intMax As Integer, ByVal intCd As Integer) As Boolean
        Return udt.Take(intMax).Any(Function(u) u.blnSEL AndAlso u.intCd = intCd)
    End Function

    Friend Function fnc選択作成(ByVal intCd() As Integer, ByVal blnSel() As Boolean) As udt選択()
        Dim udt(intCd.Length - 1) As udt選択
        For i As Integer = 0 To intCd.Length - 1
            udt(i).intCd = intCd(i)
            udt(i).blnSEL = blnSel(i)
        Next
        Return udt
    End Function
End Module
