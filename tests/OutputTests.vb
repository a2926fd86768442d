Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' The fetch through the aggregation form, with its store ranges, processing store and free lists,
''' written as CSV (F8), with base date 2026/12/10 (week from Sunday, closing day 20).
''' </summary>
Public Class OutputTests
    ''' <summary>
    ''' The report's CSV and the definition file are both read and written in Shift_JIS.
    ''' </summary>
    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>Supplier 100 at store 1 this year and last; supplier 200 at store 2 this year.</summary>
    Friend Shared ReadOnly Rows() As String = {
        Buy(20261210, 1, 100, 2, 1200, 1000), Buy(20261208, 1, 100, 3, 3000), Buy(20261125, 1, 100, 5, 5000),
        Buy(20251210, 1, 100, 9, 1000), Buy(20251209, 1, 100, 9, 2000), Buy(20251201, 1, 100, 9, 4000),
        Buy(20261210, 2, 200, 1, 500), "INSERT INTO urtzm (kaisya, hiduke, tenpo, siire, sir_kosu, sir_dkei) VALUES (2, 20261210, 1, 300, 4, 400);"}

    ''' <summary>
    ''' Each call gives a new, empty folder under the temp path, so files from earlier runs cannot
    ''' satisfy a check and the remembered folder can be compared exactly.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "mt2351-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    ''' <summary>
    ''' Queues the save-dialog answer before pressing F8, because an unanswered dialog would stall
    ''' the run; names catches the file name the dialog offered, which must be the report's default
    ''' CSV name.
    ''' </summary>
    Private Shared Function Csv(ByVal dlg As Frmプリント範囲, ByVal strFile As String) As String()
        Dim names As New List(Of String)
        AnswerSave(strFile, names)
        Key(dlg, 8)
        Assert.Equal("仕入先店舗別仕入一覧表_MT2351.csv", names.Single())
        Return File.ReadAllLines(strFile, SJIS)
    End Function

    <Fact>
    Public Sub F8_WritesTitleColumnAndOneLinePerSupplierAndStore_AndKeepsTheFolder()
        Fresh(Rows)
        Dim strDir As String = NewFolder()
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       Dim lines() As String = Csv(dlg, Path.Combine(strDir, "a.csv"))
                       Assert.Equal("仕入先店舗別仕入一覧表(MT2351)", lines(0))
                       Assert.StartsWith("仕入先,仕入先名称,店舗,店舗名称,日仕入_2026/12/10_仕入点数,日仕入_2026/12/10_仕入金額,日仕入_2026/12/10_前年比,日仕入_2026/12/10_予算対比,週仕入_2026/12/06-2026/12/12_仕入点数,", lines(1))
                       Assert.Contains(",月仕入_2026/11/21-2026/12/20_予算対比,", lines(1))
                       ' Supplier 100's day is 1200 against 1000 last year and a 1000 budget,
                       ' giving 120.00 and 120.00; its week adds 20261208 for 4200 over last
                       ' year's 3000, giving 140.00 and 420.00; its month adds 20261125 for 9200
                       ' over 7000, giving 131.43. The company 2 row for supplier 300 never
                       ' appears.
                       Assert.Equal({"100,東京商事,1,本店,2,1200,120.00,120.00,5,4200,140.00,420.00,10,9200,131.43,920.00,",
                                     "200,大阪物産,2,駅前店,1,500,0.00,0.00,1,500,0.00,0.00,1,500,0.00,0.00,"}, lines.Skip(2))
                       Assert.Equal("書き出しが終了しました。", dlg.CntFP.mcntFPstrMsg)
                   End Sub)
        ' After the run, the folder of the file chosen in the dialog has been stored as the last
        ' write path.
        Assert.Equal(strDir, SettingOf("XmlCSV_WRITE_PATHLast"))

        Fresh(Rows)
        ' With amounts hidden, the amount columns drop out of both the header and the rows, while
        ' counts and ratios stay, as the next run checks.
        Setting("Xml下代表示", "0")
        Setting("XmlCSV_WRITE_Last", "0")
        Setting("XmlCSV_WRITE_PATH", strDir)
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       Dim lines() As String = Csv(dlg, Path.Combine(strDir, "b.csv"))
                       Assert.DoesNotContain("仕入金額", lines(1))
                       Assert.Equal("100,東京商事,1,本店,2,120.00,120.00,5,140.00,420.00,10,131.43,920.00,", lines(2))
                       ' A cancelled dialog writes nothing and leaves the cancel message.
                       AnswerSave(Nothing)
                       Key(dlg, 8)
                       Assert.Equal("出力処理がキャンセルされました。", dlg.CntFP.mcntFPstrMsg)
                   End Sub)
    End Sub

    <Fact>
    Public Sub StoreRangeProcessingStoreAndFreeSupplierList_ReachTheSelect()
        Fresh(Rows)
        Dim strDir As String = NewFolder()
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       ' Store range 2 to 2 leaves only supplier 200, which was bought at store 2.
                       dlg.txt店舗From.Text = "2"
                       dlg.txt店舗To.Text = "2"
                       Dim lines() As String = Csv(dlg, Path.Combine(strDir, "a.csv"))
                       Assert.Equal({"200"}, lines.Skip(2).Select(Function(l) l.Split(","c)(0)))
                   End Sub)
        ' The setting persists into the later runs because no Fresh follows; it fills both store
        ' boxes with 1 and disables them.
        Setting("Xml処理店舗", "1")
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       Assert.Equal({"1", "1", "False"}, {dlg.txt店舗From.Text, dlg.txt店舗To.Text, CStr(dlg.txt店舗From.Enabled)})
                       Dim lines() As String = Csv(dlg, Path.Combine(strDir, "c.csv"))
                       Assert.Equal({"100,東京商事,1"}, lines.Skip(2).Select(Function(l) String.Join(",", l.Split(","c).Take(3))))
                   End Sub)
        ' The processing store holds with the store item unused, and a store item without To is one store.
        Dim strDef As String = File.ReadAllText(DefFile, SJIS)
        ' The definition file, deleted by Fresh, now exists from the earlier runs and is edited in
        ' place.
        File.WriteAllText(DefFile, strDef.Replace("Dummy,店舗*: 　　　　,0001,", "Dummy,店舗*: 　　　　,0000,"), SJIS)
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       Assert.Equal({"100"}, Csv(dlg, Path.Combine(strDir, "d.csv")).Skip(2).Select(Function(l) l.Split(","c)(0)))
                   End Sub)
        Setting("Xml処理店舗", "99999")
        File.WriteAllText(DefFile, strDef.Replace("部署                  ,000000001,", "部署                  ,000000000,"), SJIS)
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       dlg.txt店舗From.Text = "1"
                       Assert.Equal({"100"}, Csv(dlg, Path.Combine(strDir, "e.csv")).Skip(2).Select(Function(l) l.Split(","c)(0)))
                   End Sub)
        ' The definition is restored first, so only the supplier item's flag differs for this run.
        File.WriteAllText(DefFile, strDef, SJIS)
        File.WriteAllText(DefFile, File.ReadAllText(DefFile, SJIS).Replace("Dummy,仕入先*:     ,0001,", "Dummy,仕入先*:     ,0010,"), SJIS)
        ' The answer is queued before the run starts because the selection window opens from
        ' inside it; ticking the second entry keeps only supplier 200.
        Answer(Function(f) TypeOf f Is Frm仕入選択,
               Sub(f)
                   Dim lst As CheckedListBox = CType(f.Controls.Find("lst選択", True)(0), CheckedListBox)
                   lst.SetItemChecked(1, True)
                   CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
               End Sub)
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       FindFree(dlg, 7).PerformClick()
                       Dim lines() As String = Csv(dlg, Path.Combine(strDir, "b.csv"))
                       Assert.Equal({"200"}, lines.Skip(2).Select(Function(l) l.Split(","c)(0)))
                   End Sub)
    End Sub

    ''' <summary>
    ''' Searches depth first and returns the first button of the item; Equals on the boxed Tag
    ''' matches only an Integer 7, not a string or another numeric type.
    ''' </summary>
    Private Shared Function FindFree(ByVal c As Control, ByVal intItem As Integer) As Button
        For Each x As Control In c.Controls
            If TypeOf x Is Button AndAlso Equals(x.Tag, intItem) AndAlso x.Text.StartsWith("自由選択") Then Return CType(x, Button)
            Dim y As Button = FindFree(x, intItem)
            If y IsNot Nothing Then Return y
        Next
        Return Nothing
    End Function
End Class
