Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' The start, the definition file, the staff number (F13), the settings (F17), F3 and F1, and the
''' dialog's input checks, through the program's own form.
''' </summary>
Public Class DialogTests
    ''' <summary>
    ''' The definition file is read and written in Shift_JIS, so the edits below keep its Japanese
    ''' captions and item names intact.
    ''' </summary>
    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Searches depth-first through the children of c, not c itself, and returns the first Label
    ''' whose text begins with strStart, or Nothing when no Label in the tree matches.
    ''' </summary>
    Private Shared Function Caption(ByVal c As Control, ByVal strStart As String) As Control
        For Each x As Control In c.Controls
            If TypeOf x Is Label AndAlso x.Text.StartsWith(strStart) Then Return x
            Dim y As Control = Caption(x, strStart)
            If y IsNot Nothing Then Return y
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub Start_OpensTheRangeDialogFromTheDefaultDefinitions()
        Fresh()
        RunProgram(Sub(dlg)
                       Assert.True(File.Exists(DefFile))
                       Assert.Equal({"0", "99999"}, {dlg.txt店舗From.Text, dlg.txt店舗To.Text})
                       Assert.Equal(CStr(Today8), dlg.txt日付From.Text)
                       Assert.Equal({"0", "999999"}, {dlg.txt仕入先From.Text, dlg.txt仕入先To.Text})
                       ' And and Or evaluate both sides, so this needs all three boxes visible,
                       ' and the next line needs txt大分類From and txt日付To both hidden.
                       Assert.True(dlg.txt店舗From.Visible And dlg.txt仕入先To.Visible And dlg.txt日付From.Visible)
                       Assert.False(dlg.txt大分類From.Visible Or dlg.txt日付To.Visible)
                       Assert.Same(dlg.txt仕入先From, dlg.ActiveControl)
                       Assert.Equal({"仕入先店舗別仕入一覧表", "本店", "00001"}, {dlg.CntHP.mcntHP_NAME(0), dlg.CntHP.mcntHP_NAME(1), dlg.CntHP.mcntHP_NAME(8)})
                       Assert.Equal({"終了", "中止", "表示", "即印字", "ＰＤＦ", "ＣＳＶ"}, {1, 3, 5, 6, 7, 8}.Select(Function(i) dlg.CntFP.mcntFPstrB_NAME(i)))
                       Assert.True(dlg.Fkey(13) And dlg.Fkey(17) And Not dlg.Fkey(12))
                   End Sub)
    End Sub

    <Fact>
    Public Sub DefinitionFile_EditedShowsOnNextStart_UnreadableGivesMessage90()
        Fresh()
        ' A run with no checks is made first so that there is a definition file on disk to edit.
        RunProgram(Sub(dlg)
                   End Sub)
        Dim strXml As String = File.ReadAllText(DefFile, SJIS)
        strXml = strXml.Replace("Dummy,仕入先*:", "Dummy,取引先*:")
        ' The 部署 entry's range 0 to 99999 becomes 2 to 3; the next run must show it in the store
        ' boxes as "2" and "3", with the leading zeros of 0000000000002 and 0000000000003 dropped.
        strXml = strXml.Replace("部署                  ,000000001,0000000000000,0000000099999", "部署                  ,000000001,0000000000002,0000000000003")
        strXml = strXml.Replace("<Xmlプリンター />", "")
        File.WriteAllText(DefFile, strXml, SJIS)
        RunProgram(Sub(dlg)
                       Assert.Equal({"2", "3"}, {dlg.txt店舗From.Text, dlg.txt店舗To.Text})
                       Assert.NotNull(Caption(dlg, "取引先"))
                   End Sub)

        ' A cut-off document that cannot be parsed as XML: the message is expected, and the dialog
        ' must not open.
        File.WriteAllText(DefFile, "<XmlData><Xml名称>", SJIS)
        Dim seen As New List(Of String)
        Dim blnShown As Boolean = False
        ' The same list collects the message of both unreadable cases, so it must end with exactly
        ' two equal entries.
        AnswerMessage(seen)
        RunProgram(Sub(dlg) blnShown = True)
        ' A good file that another program holds open is unreadable too.
        File.WriteAllText(DefFile, strXml, SJIS)
        ' FileShare.None makes every other open of the file fail until the Using block ends, so
        ' the valid XML written just before cannot be read by this run.
        Using stmLock As New FileStream(DefFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            AnswerMessage(seen)
            RunProgram(Sub(dlg) blnShown = True)
        End Using
        Assert.Equal({"XML画面定義ファイルを読込中にエラーが発生しました。プログラムを終了します。",
                      "XML画面定義ファイルを読込中にエラーが発生しました。プログラムを終了します。"}, seen)
        Assert.False(blnShown)
    End Sub

    <Fact>
    Public Sub F13_ChangesTheStaff_F1_SavesStaffLevelAndLastCsvFolder()
        Fresh()
        ' The level is set before the run and must come back unchanged as "7" in the saved
        ' settings.
        Setting("Xml担当Level", "7")
        ' Registers an answer for the staff form that F13 opens: it types strNo into txt担当者 and
        ' clicks btnOK.
        Dim answerStaff As Action(Of String) =
            Sub(strNo) Answer(Function(f) f.Name = "Frm担当者入力",
                              Sub(f)
                                  f.Controls.Find("txt担当者", True)(0).Text = strNo
                                  CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                              End Sub)
        answerStaff("42")
        RunProgram(Sub(dlg)
                       Key(dlg, 13)
                       Assert.Equal("00042", dlg.CntHP.mcntHP_NAME(8))
                       ' Changing the last CSV folder while the dialog is open checks that the
                       ' value is written out when the run ends.
                       gstrIniCSV_WRITE_PATHLast = "/tmp/last"
                   End Sub)
        Assert.Equal({"00042", "7", "/tmp/last"}, {SettingOf("Xml担当者"), SettingOf("Xml担当Level"), SettingOf("XmlCSV_WRITE_PATHLast")})
        ' Closed by its close box instead of F1, the dialog keeps the staff number too.
        answerStaff("43")
        RunProgram(Sub(dlg)
                       Key(dlg, 13)
                       dlg.Close()
                   End Sub)
        Assert.Equal("00043", SettingOf("Xml担当者"))
    End Sub

    <Fact>
    Public Sub F3_ClearsTheMessageLineAndTheProgressBar()
        Fresh()
        RunProgram(Sub(dlg)
                       ' Both values start away from their cleared state, so the check after F3
                       ' shows they were reset to an empty message and a zero in mcntFPintPbar(1).
                       dlg.CntFP.mcntFPstrMsg = "前のメッセージ"
                       dlg.CntFP.mcntFPintPbar(1) = 7
                       Key(dlg, 3)
                       Assert.Equal({"", "0"}, {dlg.CntFP.mcntFPstrMsg, CStr(dlg.CntFP.mcntFPintPbar(1))})
                   End Sub)
    End Sub

    <Fact>
    Public Sub InputChecks_LetterOrFromOverTo_GiveMessage17UntilCorrected()
        Fresh()
        Dim seen As New List(Of String)
        RunProgram(Sub(dlg)
                       dlg.txt仕入先From.Focus()
                       ' Each F5 below follows one bad input: a letter in "1a", then From 5 above
                       ' To 3, then 20261332, with month 13 and day 32; each gives the same
                       ' message.
                       dlg.txt仕入先From.Text = "1a"
                       dlg.txt店舗From.Focus()
                       Key(dlg, 5)
                       Assert.Equal("入力内容に誤りがあります。確認してください。", dlg.CntFP.mcntFPstrMsg)
                       ' Correcting the supplier box removes only the first error, because the
                       ' store range is broken at the same time, so the message must stay.
                       dlg.txt仕入先From.Text = "0"
                       dlg.txt店舗From.Text = "5"
                       dlg.txt店舗To.Text = "3"
                       dlg.txt日付From.Focus()
                       Key(dlg, 5)
                       Assert.Equal("入力内容に誤りがあります。確認してください。", dlg.CntFP.mcntFPstrMsg)
                       dlg.txt店舗To.Text = "9"
                       ' A base date that is no date.
                       dlg.txt日付From.Text = "20261332"
                       dlg.txt仕入先From.Focus()
                       Key(dlg, 5)
                       Assert.Equal("入力内容に誤りがあります。確認してください。", dlg.CntFP.mcntFPstrMsg)
                       dlg.txt日付From.Text = CStr(Today8)
                       ' Messages are collected only from here on, so the one expected entry is
                       ' the no-data message of this last F5, made with all inputs valid.
                       AnswerMessage(seen)
                       Key(dlg, 5)
                       Assert.Equal("該当データがありません。", dlg.CntFP.mcntFPstrMsg)
                   End Sub)
        Assert.Equal({"該当データがありません。"}, seen)
    End Sub

    <Fact>
    Public Sub F17_KeepsThePrinterInTheDefinitionFileForTheNextStart()
        Fresh()
        Answer(Function(f) TypeOf f Is FrmMT2351_設定,
               Sub(f)
                   Dim frm As FrmMT2351_設定 = CType(f, FrmMT2351_設定)
                   frm.cmbプリンター.SelectedItem = "PDF"
                   frm.btnOK.PerformClick()
               End Sub)
        RunProgram(Sub(dlg)
                       Key(dlg, 17)
                       Assert.Equal({"PDF", "PDF"}, {gstrPrinterNm, dlg.CntHP.mcntHP_NAME(11)})
                   End Sub)
        ' The choice must be stored as the Xmlプリンター element of the definition file, and the third
        ' run below, made without F17, must read PDF back from it.
        Assert.Contains("<Xmlプリンター>PDF</Xmlプリンター>", File.ReadAllText(DefFile, SJIS))
        RunProgram(Sub(dlg) Assert.Equal("PDF", gstrPrinterNm))
    End Sub
End Class
