'=========================================================================================
' Stand-in for the commercial report engine DataDynamics.ActiveReports, which no registry
' serves: the preview control. Shows one page of a document; the buttons and the PageUp,
' PageDown, Home and End keys turn the pages.
'=========================================================================================
Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' This stub shows one page at a time, rendered at a fixed 96 dpi, with only previous and next
    ''' buttons and the page keys. The ActiveReports viewer also offers zoom, printing and a table
    ''' of contents in its toolbar.
    ''' </summary>
    Public Class Viewer
        Inherits UserControl

        Private mdoc As SectionDocument
        Private mintPage As Integer
        Private WithEvents btnPrev As New Button With {.Text = "前頁", .Width = 80}
        Private WithEvents btnNext As New Button With {.Text = "次頁", .Width = 80}
        Private lblPage As New System.Windows.Forms.Label With {.AutoSize = True, .Padding = New Padding(6, 6, 0, 0)}
        Private pnlPage As New Panel With {.AutoScroll = True, .Dock = DockStyle.Fill, .BackColor = Color.DimGray}
        Private picPage As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize, .Location = New Point(8, 8)}

        Private Const mintDpi As Integer = 96             '画面表示の解像度

        Public Sub New()
            Dim pnlBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
            pnlBar.Controls.AddRange(New Control() {btnPrev, btnNext, lblPage})
            pnlPage.Controls.Add(picPage)
            Controls.Add(pnlPage)
            Controls.Add(pnlBar)
        End Sub

        Public Property Document As SectionDocument
            Get
                Return mdoc
            End Get
            Set(ByVal value As SectionDocument)
                mdoc = value
                mintPage = 0
                subShow()
            End Set
        End Property

        ''' <summary>The page shown, from 0.</summary>
        Public Property PageIndex As Integer
            Get
                Return mintPage
            End Get
            Set(ByVal value As Integer)
                If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then Exit Property
                mintPage = Math.Max(0, Math.Min(mdoc.Pages.Count - 1, value))
                subShow()
            End Set
        End Property

        Private Sub subShow()
            Dim img = picPage.Image
            picPage.Image = Nothing
            If img IsNot Nothing Then img.Dispose()
            If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then
                lblPage.Text = ""
                Exit Sub
            End If
            picPage.Image = mdoc.Pages(mintPage).ToBitmap(mintDpi)
            lblPage.Text = (mintPage + 1) & " / " & mdoc.Pages.Count
            btnPrev.Enabled = mintPage > 0
            btnNext.Enabled = mintPage < mdoc.Pages.Count - 1
        End Sub

        Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrev.Click
            PageIndex -= 1
        End Sub

        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
            PageIndex += 1
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.PageDown : PageIndex += 1
                Case Keys.PageUp : PageIndex -= 1
                Case Keys.Home : PageIndex = 0
                Case Keys.End : PageIndex = Integer.MaxValue
                Case Else : Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            Return True
        End Function
    End Class

End Namespace
