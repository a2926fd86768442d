'=========================================================================================
' Stand-in for the suite's common library: the date class behind gobj日付管理 (the week and
' the closing-day month that hold a date). Dates are yyyymmdd Integers.
'=========================================================================================

Public Class Cls日付管理
    '=========================================================================================
    '   日付管理クラス
    '=========================================================================================

    Public mint週開始 As Integer        '週開始曜日（1:日曜～7:土曜、0 は日曜）
    Public mint期首 As Integer          '期首月
    Public mint締日 As Integer          '締日（0 または 31 以上は月末締め）

    Public mintStartDate As Integer
    Public mintStart週日付 As Integer
    Public mintEnd週日付 As Integer
    Public mintStart月日付 As Integer
    Public mintEnd月日付 As Integer

    '=========================================================================================
    '　処理概要：intDate（yyyymmdd）を含む週（週開始曜日から７日）と月（締日による）を求める
    '=========================================================================================
    Public Sub psb日付計算(ByVal intDate As Integer)
        Dim dtmDate As New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        Dim intStart As Integer = If(mint週開始 < 1 OrElse mint週開始 > 7, 1, mint週開始)
        Dim dtmWeek As Date = dtmDate.AddDays(-((Weekday(dtmDate) - intStart + 7) Mod 7))

        mintStartDate = intDate
        mintStart週日付 = fnc日付(dtmWeek)
        mintEnd週日付 = fnc日付(dtmWeek.AddDays(6))

        Dim dtmMonth As New Date(dtmDate.Year, dtmDate.Month, 1)
        If mint締日 < 1 OrElse mint締日 >= 31 Then
            mintStart月日付 = fnc日付(dtmMonth)
            mintEnd月日付 = fnc日付(dtmMonth.AddMonths(1).AddDays(-1))
            Return
        End If
        ' The period ends on the closing day of this month when the date is on or before it,
        ' else on the closing day of the next month; it starts the day after the one before.
        If dtmDate > fnc締日(dtmMonth) Then dtmMonth = dtmMonth.AddMonths(1)
        mintStart月日付 = fnc日付(fnc締日(dtmMonth.AddMonths(-1)).AddDays(1))
        mintEnd月日付 = fnc日付(fnc締日(dtmMonth))
    End Sub

    ''' <summary>その月の締日（月の日数で切り詰める）</summary>
    Private Function fnc締日(ByVal dtmMonth As Date) As Date
        Return New Date(dtmMonth.Year, dtmMonth.Month, Math.Min(mint締日, Date.DaysInMonth(dtmMonth.Year, dtmMonth.Month)))
    End Function

    Private Function fnc日付(ByVal dtm As Date) As Integer
        Return dtm.Year * 10000 + dtm.Month * 100 + dtm.Day
    End Function
End Class
