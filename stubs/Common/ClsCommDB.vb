'=========================================================================================
' Stand-in for the suite's common library: the common class behind gobjCommDB (initial
' settings file, database connection, system date, messages by number, the save dialog and
' CSV lines, print sequence) and its settings class Cls初期設定.
'=========================================================================================
Imports System.Data.OracleClient
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

''' <summary>The initial settings file INI\MT2351_初期設定.xml; every value is text.</summary>
Public Class Cls初期設定
    Public Xml会社 As String
    Public Xml店舗 As String
    Public Xml名称 As String
    Public Xml端末 As String
    Public Xml端末名称 As String
    Public Xml担当者 As String
    Public Xml複数起動 As String
    Public Xmlオラクル As String
    Public XmlCSV_READ_PATH As String
    Public XmlCSV_READ_PATHLast As String
    Public XmlCSV_READ_Last As String
    Public XmlCSV_WRITE_PATH As String
    Public XmlCSV_WRITE_PATHLast As String
    Public XmlCSV_WRITE_Last As String
    Public XmlEXCEL_PATH As String
    Public XmlPDF_PATH As String
    Public XmlLOG_PATH As String
    Public XmlLOG As String
    Public Xml端末Level As String
    Public Xml担当Level As String
    Public XmlメンテMode As String
    Public Xml実行チェック As String
    Public XmlSuperPassWord As String
    Public XmlPrintNo As String
    Public Xml検索 As String
    Public Xml処理店舗 As String
    Public Xmlプリンター As String
    Public Xml週開始曜日 As String
    Public Xml下代表示 As String
    Public XmlTotalPage As String
End Class

Public Class ClsCommDB
    '=========================================================================================
    '   共通クラス
    '=========================================================================================

    Public Xml初期設定 As New Cls初期設定
    Public mstrPATH As String = ""
    Public mcnnMate As New OracleConnection

    ''' <summary>Company of the settings; the forms of this library take it as their company.</summary>
    Friend Shared mintKAISYA_Current As Integer

    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    Public mstrMsg_1 As String = ""

    Public mstrCSV_Write_Title As String = ""
    Public mstrCSV_Write_Path As String = ""
    Public mstrCSV_Write_Name As String = ""
    Public mstrCSV_Write_Filter As String = ""
    Public mstrCSV_Write_Filter_Chk As String = ""
    Public mstrCSV_Write_File_Name As String = ""
    Public mintCSV_Write_Status As Integer

    Public mintPrintSEQ_999 As Integer

    Private ReadOnly Property 初期設定_File As String
        Get
            Return Path.Combine(Path.Combine(mstrPATH, "INI"), "MT2351_初期設定.xml")
        End Get
    End Property

    '=========================================================================================
    '　処理概要：共通開始　初期設定ファイルを読み込む（無い・読めない時 False）
    '=========================================================================================
    Public Function pfc共通開始() As Boolean
        Try
            Using sr As New StreamReader(初期設定_File, Encoding.UTF8)
                Xml初期設定 = CType(New XmlSerializer(GetType(Cls初期設定)).Deserialize(sr), Cls初期設定)
            End Using
            mintKAISYA_Current = CInt(Val(Xml初期設定.Xml会社))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '=========================================================================================
    '　処理概要：共通終了　初期設定ファイルへ書き戻す
    '=========================================================================================
    Public Sub psb共通終了()
        Using sw As New StreamWriter(初期設定_File, False, New UTF8Encoding(False))
            Call New XmlSerializer(GetType(Cls初期設定)).Serialize(sw, Xml初期設定)
        End Using
    End Sub

    '=========================================================================================
    '　処理概要：DBオープン
    '=========================================================================================
    Public Function pfcDBOpen() As Boolean
        Try
            mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '=========================================================================================
    '　処理概要：DBのシステム日付(yyyymmdd)・時刻(HHmmss)を取得する
    '=========================================================================================
    Public Sub pfcGetSysdate()
        Using cmd As New OracleCommand("SELECT strftime('%Y%m%d','now','localtime'), strftime('%H%M%S','now','localtime')", mcnnMate)
            Using rdr As IDataReader = cmd.ExecuteReader()
                rdr.Read()
                mintSYSDATE = CInt(rdr(0))
                mintSYSDATE_Time = CInt(rdr(1))
            End Using
        End Using
    End Sub

    '=========================================================================================
    '　処理概要：メッセージ取得（intFrom のメッセージを mstrMsg_1 へ）
    '=========================================================================================
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        Using cmd As New OracleCommand("SELECT msg FROM msg WHERE msgno = :msgno", mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":msgno", intFrom))
            Dim objMsg As Object = cmd.ExecuteScalar()
            If objMsg Is Nothing OrElse IsDBNull(objMsg) Then
                mstrMsg_1 = ""
                Return False
            End If
            mstrMsg_1 = CStr(objMsg)
            Return True
        End Using
    End Function

    '=========================================================================================
    '　処理概要：書出ファイル指定（保存ダイアログ）
    '　処理説明：mintCSV_Write_Status 0:OK 1:キャンセル 2:ファイル名・場所なし
    '=========================================================================================
    Public Sub pfcCSV_Write_Main()
        mstrCSV_Write_File_Name = ""
        Using dlg As New SaveFileDialog
            dlg.Title = mstrCSV_Write_Title
            dlg.Filter = mstrCSV_Write_Filter
            dlg.FileName = mstrCSV_Write_Name
            ' An empty or missing folder starts the dialog in the user's home folder.
            If mstrCSV_Write_Path <> "" AndAlso Directory.Exists(mstrCSV_Write_Path) Then
                dlg.InitialDirectory = mstrCSV_Write_Path
            Else
                dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
            If dlg.ShowDialog() <> DialogResult.OK Then
                mintCSV_Write_Status = 1
                Return
            End If
            Dim strFile As String = dlg.FileName
            Dim strDir As String = If(strFile = "", "", Path.GetDirectoryName(strFile))
            If strFile = "" OrElse Path.GetFileName(strFile) = "" OrElse strDir = "" OrElse Not Directory.Exists(strDir) Then
                mintCSV_Write_Status = 2
                Return
            End If
            If Not strFile.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                strFile &= mstrCSV_Write_Filter_Chk
            End If
            mstrCSV_Write_File_Name = strFile
            mstrCSV_Write_Path = strDir
            mintCSV_Write_Status = 0
        End Using
    End Sub

    '=========================================================================================
    '　処理概要：書出ファイルへ１行書き出す（Shift_JIS、blnAppend False で新規）
    '=========================================================================================
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
        If Not strData.EndsWith(vbCrLf) Then strData &= vbCrLf
        Try
            Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Encoding.GetEncoding("Shift_JIS"))
                sw.Write(strData)
            End Using
            Return True
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

    '=========================================================================================
    '　処理概要：印刷通番取得（1～999 で一巡）
    '=========================================================================================
    Public Function pfcPrintSEQ_Get() As Boolean
        Using cmd As New OracleCommand("UPDATE printseq SET seq = CASE WHEN seq >= 999 THEN 1 ELSE seq + 1 END WHERE kaisya = :kaisya", mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":kaisya", mintKAISYA_Current))
            If cmd.ExecuteNonQuery() = 0 Then Return False
            cmd.CommandText = "SELECT seq FROM printseq WHERE kaisya = :kaisya"
            mintPrintSEQ_999 = CInt(cmd.ExecuteScalar())
        End Using
        Return True
    End Function

End Class
