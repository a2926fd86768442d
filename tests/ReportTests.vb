Imports System.IO
Imports Xunit

''' <summary>F5 表示, F6 即印字 and F7 ＰＤＦ through the report window, and the footer's ratio rule.</summary>
Public Class ReportTests

    ''' <summary>
    ''' Key runs on the UI thread, so the queued answer can fire only while F5 pumps messages with
    ''' the report window open; each page's texts are copied before the window closes, so the list
    ''' is full when Key returns.
    ''' </summary>
    Private Shared Function Preview(ByVal dlg As Frmプリント範囲) As List(Of List(Of String))
        Dim pages As New List(Of List(Of String))
        Answer(Function(f) TypeOf f Is mFrmRptPrint,
               Sub(f)
                   pages.AddRange(CType(f, mFrmRptPrint).Viewer1.Document.Pages.Select(Function(p) p.Texts))
                   f.Close()
               End Sub)
        Key(dlg, 5)
        Return pages
    End Function

    <Fact>
    Public Sub F5_ShowsAGroupPerSupplierWithStoreLinesTotalsAndRatios_AmountsHiddenBySetting()
        Fresh(OutputTests.Rows)
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       Dim pages = Preview(dlg)
                       ' There is one page per supplier group: supplier 100 on the first, supplier
                       ' 200 on the second.
                       Assert.Equal(2, pages.Count)
                       For Each s In {"仕入先店舗別仕入一覧表", "MT2351", "東京商事", "本店", "2026/12/10", "2026/12/06-2026/12/12", "2026/11/21-2026/12/20",
                                      "1,200", "4,200", "9,200", "120.00%", "140.00%", "131.43%", "920.00%", "仕入先 合計", "20261210"}
                           Assert.Contains(s, pages(0))
                       Next
                       Assert.Contains("大阪物産", pages(1))
                       Assert.Contains("駅前店", pages(1))
                       ' No prior year and no budget: every ratio, the lines' and the total's, is blank.
                       Assert.DoesNotContain(pages(1), Function(s) s.EndsWith("%"))
                   End Sub)
        ' Hiding amounts removes the amount figures and their heading, but the ratios still show.
        Fresh(OutputTests.Rows)
        Setting("Xml下代表示", "0")
        RunProgram(Sub(dlg)
                       dlg.txt日付From.Text = "20261210"
                       Dim pages = Preview(dlg)
                       Assert.DoesNotContain("1,200", pages(0))
                       Assert.DoesNotContain("仕入金額", pages(0))
                       Assert.Contains("120.00%", pages(0))
                   End Sub)
    End Sub

    <Fact>
    Public Sub F6_PrintsOnThePrinterWithMessage25()
        Fresh(OutputTests.Rows)
        ' The test expects the printer to drop each finished job as a PDF into the PDF folder
        ' under the user profile, so it counts the files there before and after.
        Dim strDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(strDir)
        Dim intBefore As Integer = Directory.GetFiles(strDir, "*.pdf").Length
        RunProgram(Sub(dlg)
                       Key(dlg, 6)
                       Assert.Equal("印刷が終了しました。", dlg.CntFP.mcntFPstrMsg)
                       ' A printer that is gone: the error is shown, and no end message.
                       gstrPrinterNm = "MT2351-NoSuchPrinter"
                       ' The error box must be queued before F6; an unanswered message box fails
                       ' the run as unexpected.
                       AnswerMessage()
                       Key(dlg, 6)
                       Assert.Equal("", dlg.CntFP.mcntFPstrMsg)
                   End Sub)
        ' Printing ends after F6 returns, so the folder is polled every half second for up to 60
        ' seconds; only the first press should add a file.
        Dim dteEnd As Date = Now.AddSeconds(60)
        While Directory.GetFiles(strDir, "*.pdf").Length = intBefore AndAlso Now < dteEnd
            Threading.Thread.Sleep(500)
        End While
        Assert.Equal(intBefore + 1, Directory.GetFiles(strDir, "*.pdf").Length)
    End Sub

    <Fact>
    Public Sub F7_WritesThePdfChosen_CancelWritesNothing()
        Fresh(OutputTests.Rows)
        ' A unique temp path keeps an earlier file from passing the byte checks.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "mt2351-" & Guid.NewGuid().ToString("N") & ".PDF")
        Dim names As New List(Of String)
        RunProgram(Sub(dlg)
                       AnswerSave(strFile, names)
                       Key(dlg, 7)
                       Assert.Equal("ＰＤＦファイルの作成が終了しました。", dlg.CntFP.mcntFPstrMsg)
                       AnswerSave(Nothing)
                       Key(dlg, 7)
                       Assert.Equal("出力処理がキャンセルされました。", dlg.CntFP.mcntFPstrMsg)
                       ' A folder where no file can be made: the error is shown, and no end message.
                       AnswerSave("/proc/mt2351.PDF")
                       AnswerMessage()
                       Key(dlg, 7)
                       Assert.Equal("", dlg.CntFP.mcntFPstrMsg)
                   End Sub)
        ' Only the first answer collected names, so there is one entry: the default name offered.
        Assert.Equal({"仕入先店舗別仕入一覧表_MT2351.PDF"}, names)
        Dim bytes() As Byte = File.ReadAllBytes(strFile)
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(bytes, 0, 4))
        ' Matching /Type /Page when it is not followed by s counts the page objects and skips the
        ' /Pages tree node, giving two pages, one per supplier.
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(Text.Encoding.ASCII.GetString(bytes), "/Type\s*/Page[^s]").Count)
    End Sub
End Class
