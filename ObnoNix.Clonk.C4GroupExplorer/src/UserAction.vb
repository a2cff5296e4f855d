''' <summary>
''' A command of the main window, bound to its menu item and, where there is one, its toolbar
''' button: a click on either raises Action, and Enabled sets both.
''' </summary>
Public Class UserAction
    Implements IUserAction

    Private ReadOnly MenuItem As ToolStripMenuItem, Button As ToolStripButton

    Public Sub New(ByVal MenuItem As ToolStripMenuItem, Optional ByVal Button As ToolStripButton = Nothing)
        Me.MenuItem = MenuItem
        Me.Button = Button
        AddHandler MenuItem.Click, AddressOf OnClick
        If Button IsNot Nothing Then AddHandler Button.Click, AddressOf OnClick
    End Sub

    Public Event Action As EventHandler Implements IUserAction.Action

    Private Sub OnClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Action(Me, e)
    End Sub

    Public Property Enabled As Boolean Implements IUserAction.Enabled
        Get
            Return MenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            MenuItem.Enabled = value
            If Button IsNot Nothing Then Button.Enabled = value
        End Set
    End Property

    Public ReadOnly Property Text As String Implements IUserAction.Text
        Get
            Return MenuItem.Text
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements IUserAction.Image
        Get
            Return MenuItem.Image
        End Get
    End Property
End Class
