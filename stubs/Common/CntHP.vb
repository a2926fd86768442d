'=========================================================================================
' Stand-in for the suite's common library: the header panel CntHP of the range dialog
' (title, program name, version, store, terminal, staff and printer).
'=========================================================================================
Public Class CntHP
    Inherits Panel

    ''' <summary>0 title, 1 name, 2 version, 3/4 store, 5/6 terminal, 7/8 staff, 11 printer.</summary>
    Public mcntHP_NAME(11) As String

    Private ReadOnly lblTitle As New Label With {.Location = New Point(8, 6), .AutoSize = True}
    Private ReadOnly lblName As New Label With {.Location = New Point(12, 50), .AutoSize = True}
    Private ReadOnly lblInfo As New Label With {.Location = New Point(560, 12), .AutoSize = True}
    Private ReadOnly lblPrinter As New Label With {.Location = New Point(560, 50), .AutoSize = True}

    Public Sub New()
        Height = 84
        BorderStyle = BorderStyle.FixedSingle
        BackColor = Color.AliceBlue
        lblTitle.Font = New Font("IPAGothic", 18, FontStyle.Bold)
        Controls.AddRange(New Control() {lblTitle, lblName, lblInfo, lblPrinter})
        mcntHP_Init()
    End Sub

    '=========================================================================================
    '　処理概要：ヘッダー初期化
    '　関 数 名：mcntHP_Init
    '=========================================================================================
    Public Sub mcntHP_Init()
        For i As Integer = 0 To 11
            mcntHP_NAME(i) = ""
        Next
        mcntHP_Disp()
    End Sub

    '=========================================================================================
    '　処理概要：ヘッダー表示
    '　関 数 名：mcntHP_Disp
    '=========================================================================================
    Public Sub mcntHP_Disp()
        lblTitle.Text = mcntHP_NAME(0)
        lblName.Text = (mcntHP_NAME(1) & "  " & mcntHP_NAME(2)).Trim
        lblInfo.Text = mcntHP_NAME(3) & mcntHP_NAME(4) & "   " & mcntHP_NAME(5) & mcntHP_NAME(6) &
                       "   " & mcntHP_NAME(7) & mcntHP_NAME(8)
        lblPrinter.Text = If(Len(Trim(mcntHP_NAME(11))) > 0, "プリンター:" & mcntHP_NAME(11), "")
        Refresh()
    End Sub

End Class
