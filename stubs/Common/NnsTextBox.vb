'=========================================================================================
' Stand-in for the suite's common library: the input box NnsTextBox.NnsTextBox of the range
' dialog. A plain TextBox; the dialog sets its length and the digits-only rule per item.
'=========================================================================================
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox
    End Class

End Namespace
