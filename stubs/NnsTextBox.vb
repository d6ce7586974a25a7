' Replacement for the maker's text box control (namespace NnsTextBox): a plain TextBox.
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox
    End Class

End Namespace
