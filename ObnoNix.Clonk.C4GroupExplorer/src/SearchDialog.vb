' Dialog window that keeps the document manager it is given and shows the Find icon.
Imports System.Windows.Forms

Public Class SearchDialog
	Private Sub New()
		InitializeComponent()
	End Sub
	Sub New(ByVal DocumentManager As IDocumentManager)
		InitializeComponent()
		Me.Icon = Icon.FromHandle(My.Resources.Find.GetHicon)
		Me.DocumentManager = DocumentManager
	End Sub
	Private ReadOnly DocumentManager As IDocumentManager
End Class
