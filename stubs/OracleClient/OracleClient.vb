'=========================================================================================
' Stand-in for the Oracle client and the Oracle server, which cannot be had here.
' A small System.Data.OracleClient: only the members the other stand-ins call, handing all
' work to a SQLite file through Mono.Data.Sqlite. ":name" parameters are passed on as they are.
' "Data Source=FILE" names the file; a relative name is taken from the program's folder.
'=========================================================================================
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Implements IDisposable

        Private mcnn As SqliteConnection
        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ConnectionState
            Get
                If mcnn Is Nothing Then Return ConnectionState.Closed
                Return mcnn.State
            End Get
        End Property

        ''' <summary>The file named by Data Source; relative to the program's folder.</summary>
        Public ReadOnly Property DataSource As String
            Get
                Dim strFile As String = ""
                For Each strPart As String In ConnectionString.Split(";"c)
                    Dim intEq As Integer = strPart.IndexOf("="c)
                    If intEq > 0 AndAlso strPart.Substring(0, intEq).Trim.Replace(" ", "").ToUpper = "DATASOURCE" Then
                        strFile = strPart.Substring(intEq + 1).Trim
                    End If
                Next
                strFile = strFile.Replace("\", Path.DirectorySeparatorChar)
                If strFile <> "" AndAlso Not Path.IsPathRooted(strFile) Then
                    strFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strFile)
                End If
                Return strFile
            End Get
        End Property

        ''' <summary>Opens the file; a missing file is an error, as an unreachable server is.</summary>
        Public Sub Open()
            Dim strFile As String = DataSource
            If strFile = "" OrElse Not File.Exists(strFile) Then
                Throw New OracleException("ORA-12154: database file not found: " & strFile)
            End If
            mcnn = New SqliteConnection("Data Source=" & strFile & ";Version=3;")
            mcnn.Open()
        End Sub

        Public Sub Close()
            If mcnn IsNot Nothing Then
                mcnn.Close()
                mcnn = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Friend ReadOnly Property Inner As SqliteConnection
            Get
                If mcnn Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
                Return mcnn
            End Get
        End Property
    End Class

    Public Class OracleException
        Inherits DbException
        ''' <summary>
        ''' A public constructor exists only in this stub; the real OracleException has none and is
        ''' raised only by the provider itself.
        ''' </summary>
        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal strName As String, ByVal objValue As Object)
            ParameterName = strName
            Value = objValue
        End Sub
    End Class

    Public Class OracleParameterCollection
        Inherits Collections.ObjectModel.Collection(Of OracleParameter)

        Public Shadows Function Add(ByVal prm As OracleParameter) As OracleParameter
            MyBase.Add(prm)
            Return prm
        End Function
    End Class

    Public Class OracleCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub

        Friend Function Build() As SqliteCommand
            Dim cmd As New SqliteCommand(CommandText, Connection.Inner)
            For Each prm As OracleParameter In Parameters
                Dim strName As String = prm.ParameterName
                If Not (strName.StartsWith(":") OrElse strName.StartsWith("@") OrElse strName.StartsWith("$")) Then
                    strName = ":" & strName
                End If
                cmd.Parameters.Add(New SqliteParameter(strName, If(prm.Value, DBNull.Value)))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' Gives the SQLite reader typed as IDataReader, unlike System.Data.OracleClient, whose
        ''' ExecuteReader returns an OracleDataReader.
        ''' </summary>
        Public Function ExecuteReader() As IDataReader
            Return Build().ExecuteReader()
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = Build()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Build()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' An empty body in this stub, unlike the real OracleCommand, whose Dispose releases the
        ''' command's resources.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OracleDataAdapter
        Public Property SelectCommand As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            SelectCommand = cmd
        End Sub

        ''' <summary>Fills the table with the rows of the select; columns it lacks are added.</summary>
        Public Function Fill(ByVal dtb As DataTable) As Integer
            Using cmd As SqliteCommand = SelectCommand.Build()
                Using da As New SqliteDataAdapter(cmd)
                    Return da.Fill(dtb)
                End Using
            End Using
        End Function
    End Class

End Namespace
