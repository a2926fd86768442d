'=========================================================================================
' Stand-in for the commercial report engine DataDynamics.ActiveReports, which no registry
' serves: the sections of a report and the controls they hold (as the rpx lays them out).
' Positions and sizes are in inches, relative to the section.
'=========================================================================================
Imports System.Collections.ObjectModel

Namespace DataDynamics.ActiveReports

    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public Enum TextAlignment
        Left
        Center
        Right
    End Enum

    Public Enum NewPage
        None
        Before
    End Enum

    Public Enum RepeatStyle
        None
        OnPage
    End Enum

    ''' <summary>A section of the layout; its Format event is raised before it is put on a page.</summary>
    Public MustInherit Class Section
        Public Property Name As String = ""
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Empty
        ''' <summary>The controls in the order of the rpx (the report takes them by index).</summary>
        Public ReadOnly Property Controls As New List(Of ARControl)
        Friend mlstBookmarks As New List(Of String)

        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)

        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    ''' <summary>Starts a group; a new group begins where the value of DataField changes.</summary>
    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
        Public Property NewPage As NewPage = NewPage.None
        Public Property RepeatStyle As RepeatStyle = RepeatStyle.None
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section

        ''' <summary>Kept with the page the section lands on; "\" separates the levels.</summary>
        Public Sub AddBookmark(ByVal strLabel As String)
            mlstBookmarks.Add(strLabel)
        End Sub
    End Class

    Public Class SectionCollection
        Inherits KeyedCollection(Of String, Section)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal item As Section) As String
            Return item.Name
        End Function
    End Class

    '-------------------------------------------------------------------------------------
    ' Controls
    '-------------------------------------------------------------------------------------
    Public MustInherit Class ARControl
        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
    End Class

    ''' <summary>Common part of Label and TextBox: a text, optionally bound to a field (SubTotal sums it).</summary>
    Public MustInherit Class ARTextControl
        Inherits ARControl
        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property Font As Font = New Font(ActiveReport.gstrFontName, 9.0F)
        Public Property Alignment As TextAlignment = TextAlignment.Left
        Public Property BackColor As Color = Color.Empty
    End Class

    Public Class Label
        Inherits ARTextControl
    End Class

    Public Class TextBox
        Inherits ARTextControl
        ''' <summary>Format pattern applied to the field value or the summary (e.g. "#,##0").</summary>
        Public Property OutputFormat As String = ""
        Public Property SummaryType As SummaryType = SummaryType.None
        ''' <summary>Name of the group header whose group a SubTotal runs over.</summary>
        Public Property SummaryGroup As String = ""
        Public Property SummaryRunning As SummaryRunning = SummaryRunning.None
    End Class

    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        ''' <summary>Pen width in points.</summary>
        Public Property LineWeight As Single = 1.0F
    End Class

End Namespace
