'=========================================================================================
' Stand-in for the suite's common library: the master classes (store, supplier, system,
' other names, and the four classes of which the program only sets the connection), and
' FrmMs_Get. SQL runs through System.Data.OracleClient with ":name" parameters.
'=========================================================================================
Imports System.Data.OracleClient

''' <summary>店舗マスタ</summary>
Public Class ClsTenpo
    Public Structure udtTENPO
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mintGYOUTAICD As Integer
        Public mstrNM As String
    End Structure

    Public mcnnMate As OracleConnection
    Public mobjcommDB As ClsCommDB
    Public mudtTENPO(0) As udtTENPO

    Public Sub psbClear()
        mudtTENPO(0) = New udtTENPO With {.mstrNM = ""}
    End Sub

    ''' <summary>会社・店舗コードで業態と名称を取得する（見つかれば True）</summary>
    Public Function fnc店舗_get() As Boolean
        Using cmd As New OracleCommand("SELECT gyoutai, nm FROM tenpo WHERE kaisya = :kaisya AND cd = :cd", mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":kaisya", mudtTENPO(0).mintKAISYA))
            cmd.Parameters.Add(New OracleParameter(":cd", mudtTENPO(0).mintCD))
            Using rdr As IDataReader = cmd.ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtTENPO(0).mintGYOUTAICD = CInt(rdr("gyoutai"))
                mudtTENPO(0).mstrNM = CStr(rdr("nm"))
            End Using
        End Using
        Return True
    End Function
End Class

''' <summary>仕入先マスタ</summary>
Public Class ClsSiire
    Public mcnnMate As OracleConnection
    Public mobjcommDB As ClsCommDB
    Public mintKAISYA As Integer

    '=========================================================================================
    '　処理概要：仕入先×店舗の行を dtb（主キー SIIRE, GYOUTAI, TENPO）へ追加する
    '　処理説明：業態は 0、他の列は既定値。既にある行は追加しない。
    '　　　　　　bln1, bln2 は呼出し側の指定のまま受け取り、行の作り方は変えない。
    '=========================================================================================
    Public Function FncSIIRE_DataTable_Get_A(ByVal dtb As DataTable, ByVal bln1 As Boolean, ByVal bln2 As Boolean,
                                             ByVal intTenpoFrom As Integer, ByVal intTenpoTo As Integer,
                                             ByVal intSiireFrom As Integer, ByVal intSiireTo As Integer) As Boolean
        Dim strSQL As String = "SELECT s.cd, t.cd FROM siire s, tenpo t" &
            " WHERE s.kaisya = :kaisya AND t.kaisya = :kaisya" &
            " AND s.cd BETWEEN :siirefrom AND :siireto AND t.cd BETWEEN :tenpofrom AND :tenpoto" &
            " ORDER BY s.cd, t.cd"
        Using cmd As New OracleCommand(strSQL, mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":kaisya", mintKAISYA))
            cmd.Parameters.Add(New OracleParameter(":siirefrom", intSiireFrom))
            cmd.Parameters.Add(New OracleParameter(":siireto", intSiireTo))
            cmd.Parameters.Add(New OracleParameter(":tenpofrom", intTenpoFrom))
            cmd.Parameters.Add(New OracleParameter(":tenpoto", intTenpoTo))
            Using rdr As IDataReader = cmd.ExecuteReader()
                While rdr.Read()
                    Dim intSiire As Integer = CInt(rdr(0))
                    Dim intTenpo As Integer = CInt(rdr(1))
                    If dtb.Rows.Find(New Object() {intSiire, 0, intTenpo}) Is Nothing Then
                        Dim dtRow As DataRow = dtb.NewRow()
                        dtRow("SIIRE") = intSiire
                        dtRow("TENPO") = intTenpo
                        dtb.Rows.Add(dtRow)
                    End If
                End While
            End Using
        End Using
        Return True
    End Function

    ''' <summary>仕入先名（無い時は ""）</summary>
    Public Function fnc仕入先名_get(ByVal intCD As Integer) As String
        Using cmd As New OracleCommand("SELECT nm FROM siire WHERE kaisya = :kaisya AND cd = :cd", mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":kaisya", mintKAISYA))
            cmd.Parameters.Add(New OracleParameter(":cd", intCD))
            Dim objNm As Object = cmd.ExecuteScalar()
            If objNm Is Nothing OrElse IsDBNull(objNm) Then Return ""
            Return CStr(objNm)
        End Using
    End Function
End Class

''' <summary>システムマスタ（期首月・締日）</summary>
Public Class ClsSystm
    Public Structure udtSYSTM
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    Public mcnnMate As OracleConnection
    Public mudtSYSTM(0) As udtSYSTM

    Public Sub subシステム_Clear_All()
        mudtSYSTM(0) = New udtSYSTM
    End Sub

    Public Function fncシステム_get() As Boolean
        Using cmd As New OracleCommand("SELECT hajime, sime FROM systm WHERE kaisya = :kaisya", mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":kaisya", mudtSYSTM(0).mintKAISYA))
            Using rdr As IDataReader = cmd.ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtSYSTM(0).mintHAJIME = CInt(rdr("hajime"))
                mudtSYSTM(0).mintSIME = CInt(rdr("sime"))
            End Using
        End Using
        Return True
    End Function
End Class

''' <summary>その他名称マスタ</summary>
Public Class ClsSNAME
    Public Structure udtSNAME
        Public mintKAISYA As Integer
        Public mintMAIN As Integer
        Public mlngSUB As Long
        Public mstrNM As String
        Public mdecVALUE1 As Decimal
    End Structure

    Public mcnnMate As OracleConnection
    Public mobjcommDB As ClsCommDB
    Public mudtSNAME(0) As udtSNAME

    Public Sub subその他名_Clear_All()
        mudtSNAME(0) = New udtSNAME With {.mstrNM = ""}
    End Sub

    ''' <summary>会社・主コード・副コードの１件を取得する（見つかれば True）</summary>
    Public Function fncその他名_get() As Boolean
        Using cmd As New OracleCommand("SELECT nm, value1 FROM sname WHERE kaisya = :kaisya AND main = :main AND sub = :sub", mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":kaisya", mudtSNAME(0).mintKAISYA))
            cmd.Parameters.Add(New OracleParameter(":main", mudtSNAME(0).mintMAIN))
            cmd.Parameters.Add(New OracleParameter(":sub", mudtSNAME(0).mlngSUB))
            Using rdr As IDataReader = cmd.ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtSNAME(0).mstrNM = CStr(rdr("nm"))
                mudtSNAME(0).mdecVALUE1 = CDec(rdr("value1"))
            End Using
        End Using
        Return True
    End Function

    ''' <summary>会社・主コードの抽出条件（値は FncSQL_DataTable_Get が mudtSNAME(0) から渡す）</summary>
    Public Function fncSNAME_Select() As String
        Return " WHERE kaisya = :kaisya AND main = :main"
    End Function

    ''' <summary>条件に合う名称を dtb（SUB, NM, NM2, VALUE1, VALUE2）へ読み込む</summary>
    Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable, ByVal strWhere As String) As Boolean
        dtb.Clear()
        Using cmd As New OracleCommand("SELECT sub AS SUB, nm AS NM, nm2 AS NM2, value1 AS VALUE1, value2 AS VALUE2 FROM sname" &
                                       strWhere & " ORDER BY sub", mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":kaisya", mudtSNAME(0).mintKAISYA))
            cmd.Parameters.Add(New OracleParameter(":main", mudtSNAME(0).mintMAIN))
            Call New OracleDataAdapter(cmd).Fill(dtb)
        End Using
        Return True
    End Function
End Class

''' <summary>分類マスタ（接続のみ）</summary>
Public Class ClsBunri
    Public mcnnMate As OracleConnection
    Public mobjcommDB As ClsCommDB
End Class

''' <summary>大分類マスタ（接続のみ）</summary>
Public Class ClsDBnri
    Public mcnnMate As OracleConnection
    Public mobjcommDB As ClsCommDB
End Class

''' <summary>担当者マスタ（接続のみ）</summary>
Public Class ClsTanto
    Public mcnnMate As OracleConnection
    Public mobjcommDB As ClsCommDB
End Class

''' <summary>商品マスタ（接続のみ）</summary>
Public Class ClsSyohn
    Public mcnnMate As OracleConnection
    Public mobjcommDB As ClsCommDB
End Class

''' <summary>マスタ取得（接続のみ）</summary>
Public Class FrmMs_Get
    Public mcnnMate As OracleConnection
End Class
