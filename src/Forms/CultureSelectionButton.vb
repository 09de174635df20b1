Namespace Forms
    ''' <summary>
    ''' A button whose click opens a menu of the cultures the program has texts for. Choosing one
    ''' switches every open form to it.
    ''' </summary>
    Public Class CultureSelectionButton
        Inherits Button

        ''' <summary>
        ''' The direction in which the menu opens from the button.
        ''' </summary>
        Public Property MenuAlignment As ToolStripDropDownDirection = ToolStripDropDownDirection.Default

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Dim menu As New ContextMenuStrip
            For Each culture In Localization.CultureDetector.GetAvailableCultures()
                menu.Items.Add(culture.DisplayName, Nothing, Sub() Localization.UICultureChanger.ChangeCulture(culture))
            Next
            ' The menu starts at the button's corner on the side it opens to.
            Dim left = MenuAlignment = ToolStripDropDownDirection.AboveLeft OrElse MenuAlignment = ToolStripDropDownDirection.BelowLeft
            Dim above = MenuAlignment = ToolStripDropDownDirection.AboveLeft OrElse MenuAlignment = ToolStripDropDownDirection.AboveRight
            menu.Show(Me, New Point(If(left, Width, 0), If(above, 0, Height)), MenuAlignment)
        End Sub
    End Class
End Namespace
