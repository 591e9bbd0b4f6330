' Declares a plain TextBox subclass that adds no members of its own.
Imports System.Windows.Forms

Public Class TextBoxExtended
    Inherits System.Windows.Forms.TextBox

End Class
