'=========================================================================================
' Stand-in for the suite's common library: the function-key panel CntFP of the range dialog
' (message line, progress bar, keys 1-12 = F1-F12 and 13-24 = Shift+F1-F12 as buttons).
'=========================================================================================
Public Class CntFP
    Inherits Panel

    Public mcntFPintF_FUNC(24) As Boolean
    Public mcntFPstrL_NAME(24) As String
    Public mcntFPstrB_NAME(24) As String
    Public mcntFPcolBColor(24) As Color
    Public mcntFPcolFColor(24) As Color
    Public mcntFPstrMsg As String = ""
    ''' <summary>0 = maximum, 1 = position (shown by cntsubFP_Disp(6)).</summary>
    Public mcntFPintPbar(1) As Integer

    ''' <summary>A key button was clicked (key number 1-24); the dialog checks its Fkey.</summary>
    Friend Event cntFP_KeyClick(ByVal intKey As Integer)

    Friend ReadOnly mbtnKey(24) As Button
    Private ReadOnly lblMsg As New Label With {.Location = New Point(6, 6), .Size = New Size(780, 22),
        .BorderStyle = BorderStyle.Fixed3D, .ForeColor = Color.Blue, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly pbr As New ProgressBar With {.Location = New Point(794, 6), .Size = New Size(200, 22)}

    Public Sub New()
        Height = 104
        BorderStyle = BorderStyle.FixedSingle
        Controls.Add(lblMsg)
        Controls.Add(pbr)
        For i As Integer = 1 To 24
            Dim k As Integer = (i - 1) Mod 12
            Dim btn As New Button With {.Name = "btnF" & i, .Tag = i, .TabStop = False, .Enabled = False,
                .Size = New Size(78, 34), .FlatStyle = FlatStyle.Standard,
                .Location = New Point(6 + k * 80 + (k \ 4) * 12, 32 + ((i - 1) \ 12) * 36)}
            AddHandler btn.Click, Sub(s As Object, e As EventArgs) RaiseEvent cntFP_KeyClick(CInt(CType(s, Button).Tag))
            mbtnKey(i) = btn
            Controls.Add(btn)
        Next
        mcntFP_Init()
    End Sub

    '=========================================================================================
    '　処理概要：ファンクションパネル初期化
    '　関 数 名：mcntFP_Init
    '=========================================================================================
    Public Sub mcntFP_Init()
        For i As Integer = 0 To 24
            mcntFPintF_FUNC(i) = False
            mcntFPstrL_NAME(i) = ""
            mcntFPstrB_NAME(i) = ""
            mcntFPcolBColor(i) = Color.Empty
            mcntFPcolFColor(i) = Color.Empty
        Next
        mcntFPstrMsg = ""
        mcntFPintPbar(0) = 0
        mcntFPintPbar(1) = 0
        cntsubFP_Disp(1)
        cntsubFP_Disp(5)
        cntsubFP_Disp(6)
    End Sub

    '=========================================================================================
    '　処理概要：ファンクションパネル表示
    '　関 数 名：cntsubFP_Disp
    '　処理説明：1 = キー表示、5 = メッセージ表示、6 = プログレスバー表示
    '=========================================================================================
    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        Select Case intMode
            Case 1
                For i As Integer = 1 To 24
                    With mbtnKey(i)
                        .Text = If(Len(mcntFPstrB_NAME(i)) > 0, If(i > 12, "Shift+", "") & Trim(mcntFPstrL_NAME(i)) & vbCrLf & mcntFPstrB_NAME(i), "")
                        .BackColor = If(mcntFPcolBColor(i).IsEmpty, SystemColors.Control, mcntFPcolBColor(i))
                        .ForeColor = If(mcntFPcolFColor(i).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(i))
                    End With
                Next
            Case 5
                lblMsg.Text = mcntFPstrMsg
                lblMsg.Refresh()
            Case 6
                pbr.Maximum = Math.Max(1, mcntFPintPbar(0))
                pbr.Value = Math.Min(pbr.Maximum, Math.Max(0, mcntFPintPbar(1)))
                pbr.Refresh()
        End Select
    End Sub

End Class
