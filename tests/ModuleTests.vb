Imports Xunit

''' <summary>The module's date ranges and names, as the fetch and the report use them.</summary>
Public Class ModuleTests
    <Fact>
    Public Sub subDate_SET_DayWeekMonth_ThisYearAndPriorYear()
        ' Re-running the module's type initializer resets its shared state, so values left by
        ' other tests do not leak into these date checks.
        GetType(ModMT2351_Main).TypeInitializer.Invoke(Nothing, Nothing)
        gobj日付管理.mint週開始 = 2
        gobj日付管理.mint締日 = 20
        gFrmプリント範囲.txt日付From.Text = "20261210"
        Dim got As New List(Of String)
        ' y 0 is this year and 1 the prior year; t 1, 2 and 3 give day, week and month, so base
        ' 20261210, a Thursday, yields the Monday-start week 20261207-20261213 and the closing-day
        ' month 20261121-20261220.
        For Each y In {0, 1}
            For Each t In {1, 2, 3}
                subDate_SET(y, t)
                got.Add(glngDate_S & "-" & glngDate_E)
            Next
        Next
        Assert.Equal({"20261210-20261210", "20261207-20261213", "20261121-20261220",
                      "20251210-20251210", "20251208-20251214", "20251121-20251220"}, got)
        ' The 21st is past closing day 20, so its month runs from 20261221 to 20270120.
        gFrmプリント範囲.txt日付From.Text = "20261221"
        subDate_SET(0, 0)
        Assert.Equal({20261221, 20261221, 20261227, 20261221, 20270120},
                     {gobj日付管理.mintStartDate, gobj日付管理.mintStart週日付, gobj日付管理.mintEnd週日付, gobj日付管理.mintStart月日付, gobj日付管理.mintEnd月日付})
    End Sub

    <Fact>
    Public Sub fncColor_Nm_Get_NameOfALoadedCode_BlankForAMissingOne()
        Fresh(Buy(Today8, 1, 100, 1, 100))
        RunProgram(Sub(dlg)
                       Answer(Function(f) TypeOf f Is mFrmRptPrint, Sub(f) f.Close())
                       Key(dlg, 5)
                       Assert.Equal({"百貨店", "ＳＣ", ""}, {fncColor_Nm_Get(1), fncColor_Nm_Get(2), fncColor_Nm_Get(7)})
                   End Sub)
    End Sub
End Class
