''' <summary>
''' A document's place in the main window: one page of its TabControl.
''' </summary>
Public Class DocumentTabPage
    Inherits TabPage
    Implements IDocumentUI

    Public Sub New(ByVal Document As BaseDocument)
        Me.Document = Document
    End Sub

    Public ReadOnly Property Document As BaseDocument Implements IDocumentUI.Document

    Private ReadOnly Property UIContainer As Control Implements IDocumentUI.Container
        Get
            Return Me
        End Get
    End Property

    Public Property ContainerTitle As String Implements IDocumentUI.ContainerTitle
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    Public Sub Activate() Implements IDocumentUI.Activate
        DirectCast(Parent, TabControl).SelectedTab = Me
    End Sub

    Public Event Activated As EventHandler Implements IDocumentUI.Activated
    Public Event Deactivate As EventHandler Implements IDocumentUI.Deactivate

    ''' <summary>Called by the window when this page becomes, or stops being, the selected one.</summary>
    Friend Sub OnSelectedChanged(ByVal Selected As Boolean)
        If Selected Then
            RaiseEvent Activated(Me, EventArgs.Empty)
        Else
            RaiseEvent Deactivate(Me, EventArgs.Empty)
        End If
    End Sub
End Class
