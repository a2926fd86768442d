Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Mono.Data.Sqlite
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: the program's folder (where the runner starts, as MT2351.exe would), its
''' database made from stubs/db/schema.sql, and a run of the program's own form on a UI thread
''' where the windows it opens are answered as a user would answer them.
''' </summary>
Public Module Host
    Public ReadOnly AppPath As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly DefFile As String = Path.Combine(AppPath, "INI", "MT2351_仕入先店舗別仕入一覧表.xml")
    Private ReadOnly IniFile As String = Path.Combine(AppPath, "INI", "MT2351_初期設定.xml")
    Private ReadOnly IniText As String = File.ReadAllText(Path.Combine(AppPath, "初期設定.xml"))
    Private ReadOnly mAnswers As New List(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form)))
    Public Today8 As Integer = CInt(Format(Now, "yyyyMMdd"))

    ''' <summary>A fresh database, the shipped settings, no definition file.</summary>
    Public Sub Fresh(ByVal ParamArray sql() As String)
        File.WriteAllText(IniFile, IniText)
        If File.Exists(DefFile) Then File.Delete(DefFile)
        Dim strDb As String = Path.Combine(AppPath, "MT2351.db")
        If File.Exists(strDb) Then File.Delete(strDb)
        Using cnn As New SqliteConnection("Data Source=" & strDb & ";Version=3;")
            cnn.Open()
            For Each strSql As String In {File.ReadAllText(Path.Combine(AppPath, "schema.sql"))}.Concat(sql)
                Using cmd As New SqliteCommand(strSql, cnn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>Sets one element of the initial settings file.</summary>
    Public Sub Setting(ByVal strName As String, ByVal strValue As String)
        Dim doc = XDocument.Load(IniFile)
        doc.Descendants(strName).Single().Value = strValue
        doc.Save(IniFile)
    End Sub

    Public Function SettingOf(ByVal strName As String) As String
        Return XDocument.Load(IniFile).Descendants(strName).Single().Value
    End Function

    ''' <summary>Purchases: date, store, supplier, quantity, amount, budget (company 1).</summary>
    Public Function Buy(ByVal intDate As Integer, ByVal intTenpo As Integer, ByVal intSiire As Integer, ByVal decKosu As Decimal, ByVal decDkei As Decimal, Optional ByVal decYosan As Decimal = 0) As String
        Return String.Format("INSERT INTO urtzm (kaisya, hiduke, tenpo, siire, sir_kosu, sir_dkei, yos_dkei) VALUES (1, {0}, {1}, {2}, {3}, {4}, {5});",
                             intDate, intTenpo, intSiire, decKosu, decDkei, decYosan)
    End Function

    ''' <summary>The next window that fits is handed to answer (once), when it is in front, as a user sees it.</summary>
    Public Sub Answer(ByVal fits As Func(Of Form, Boolean), ByVal answer As Action(Of Form))
        mAnswers.Add(Tuple.Create(fits, answer))
    End Sub

    ''' <summary>Answers the next message box with OK and hands back the message last read.</summary>
    Public Sub AnswerMessage(Optional ByVal seen As List(Of String) = Nothing)
        Answer(Function(f) TypeOf f Is Form AndAlso f.GetType().Name = "MessageBoxForm",
               Sub(f)
                   If seen IsNot Nothing Then seen.Add(gobjCommDB.mstrMsg_1)
                   f.AcceptButton.PerformClick()
               End Sub)
    End Sub

    ''' <summary>Answers the next save dialog with that file, or cancels it when Nothing.</summary>
    Public Sub AnswerSave(ByVal strFile As String, Optional ByVal seen As List(Of String) = Nothing)
        Answer(Function(f) f.GetType().Name = "DialogForm",
               Sub(f)
                   If seen IsNot Nothing Then seen.Add(f.ActiveControl.Text)
                   If strFile Is Nothing Then
                       f.CancelButton.PerformClick()
                   Else
                       f.ActiveControl.Text = strFile
                       f.AcceptButton.PerformClick()
                   End If
               End Sub)
    End Sub

    ''' <summary>
    ''' Starts the program's form with a fresh module, runs steps once the range dialog is shown,
    ''' then ends the program with F1 if the steps left it open.
    ''' </summary>
    Public Sub RunProgram(ByVal steps As Action(Of Frmプリント範囲))
        Dim err As Exception = Nothing
        Dim t As New Thread(
            Sub()
                Try
                    GetType(ModMT2351_Main).TypeInitializer.Invoke(Nothing, Nothing)
                    Dim dlg As Frmプリント範囲 = gFrmプリント範囲
                    Dim tmr As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler tmr.Tick,
                        Sub()
                            For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso (Form.ActiveForm Is Nothing OrElse Form.ActiveForm Is x)).ToList()
                                Dim a = mAnswers.FirstOrDefault(Function(x) x.Item1(f))
                                If a IsNot Nothing Then
                                    mAnswers.Remove(a)
                                    a.Item2.Invoke(f)
                                ElseIf f.GetType().Name = "MessageBoxForm" Then
                                    If err Is Nothing Then err = New Exception("unexpected message box")
                                    f.AcceptButton.PerformClick()
                                End If
                            Next
                        End Sub
                    AddHandler Application.ThreadException,
                        Sub(s, e)
                            If err Is Nothing Then err = e.Exception
                            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                f.Close()
                            Next
                        End Sub
                    AddHandler dlg.Shown,
                        Sub()
                            dlg.BeginInvoke(New Action(
                                Sub()
                                    Try
                                        steps(dlg)
                                    Catch ex As Exception
                                        err = ex
                                    End Try
                                    If Not dlg.IsDisposed AndAlso dlg.Visible Then Key(dlg, 1)
                                End Sub))
                        End Sub
                    tmr.Start()
                    Application.Run(New mFrmMT2351)
                    tmr.Dispose()
                    ' Forms left to the finalizer would lay out their disposed owner on its thread.
                    DisposeOwned(dlg)
                Catch ex As Exception
                    If err Is Nothing Then err = ex
                End Try
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Dim blnEnded As Boolean = t.Join(TimeSpan.FromSeconds(120))
        mAnswers.Clear()
        If Not blnEnded Then Throw New TimeoutException("the program did not end", err)
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Private Sub DisposeOwned(ByVal f As Form)
        For Each o As Form In f.OwnedForms
            DisposeOwned(o)
        Next
        f.Dispose()
    End Sub

    ''' <summary>Presses function key n on the range dialog (13 to 24 are Shift+F1 to F12).</summary>
    Public Sub Key(ByVal dlg As Form, ByVal n As Integer)
        Dim k As Keys = Keys.F1 + ((n - 1) Mod 12)
        If n > 12 Then k = k Or Keys.Shift
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, {New KeyEventArgs(k)})
    End Sub
End Module
