''' <summary>
''' Abstract base for documents that belong to an IDocumentManager and may sit under a parent
''' document; it tracks a file name and an unsaved flag. Changing either one through its protected
''' setter refreshes the view via UpdateView, which runs the subclass's UpdateContent and UpdateUI.
''' A flag blocks nested refreshes while one is running. CheckUnsaved asks the user whether to save
''' before closing, while Close only raises Closed. Subclasses supply the inner path, the UI,
''' activation and saving.
''' </summary>
Public MustInherit Class BaseDocument
	Implements IDisposable

	Friend _Parent As BaseDocument
	Friend _Manager As IDocumentManager
#Region "ToString() (inkl. InnerPath)"
	Public MustOverride ReadOnly Property InnerPath(ByVal IncludeRoot As Boolean) As String
	Public MustOverride ReadOnly Property VirtualFile As Boolean
#End Region

#Region "IDocumentManager"
	Public MustOverride ReadOnly Property UserInterface As IDocumentUI
	Public MustOverride Sub Activate()
	Public Event Closed As EventHandler
	Public Event BecameUnsaved As EventHandler
#End Region



	<DebuggerHidden()> _
	Protected Sub New(ByVal Manager As IDocumentManager)
		_Manager = Manager
	End Sub
	Public Overridable Function Close(Optional ByVal Force As Boolean = False) As Boolean
		RaiseEvent Closed(Me, EventArgs.Empty)
		Return True
	End Function
	Protected MustOverride Sub UpdateUI()
	Protected MustOverride Sub UpdateContent()
	Public MustOverride Sub Save(ByVal ShowDialog As Boolean)

	Public ReadOnly Property Parent() As BaseDocument
		<DebuggerHidden()> _
		Get
			Return _Parent
		End Get
	End Property
	Public ReadOnly Property Manager() As IDocumentManager
		<DebuggerHidden()> _
		Get
			Return _Manager
		End Get
	End Property
	Public Overridable ReadOnly Property SubDocuments() As IList(Of BaseDocument)
		<DebuggerHidden()> _
		Get
			Return Nothing
		End Get
	End Property
	Public Overridable ReadOnly Property HasSubDocuments() As Boolean
		<DebuggerHidden()> _
		Get
			' SubDocuments is read twice here. The base version returns Nothing, so this is False
			' unless a subclass overrides SubDocuments.
			Return (Not SubDocuments Is Nothing AndAlso SubDocuments.Count > 0)
		End Get
	End Property
	Private _Filename As String
	Public Property Filename() As String
		<DebuggerHidden()> _
		Get
			Return _Filename
		End Get
		Protected Set(ByVal Value As String)
			' Only a real change refreshes the view, so assigning the same name again causes no
			' redraw.
			If _Filename <> Value Then
				_Filename = Value
				' Dokumentname und Icon ändern sich
				UpdateView(False)
			End If
		End Set
	End Property
	Public Overridable ReadOnly Property Title() As String
		Get
			Dim Result As String
			If String.IsNullOrEmpty(_Filename) Then
				Result = String.Format("[{0}]", My.Resources.Untitled)
			Else
				Result = IO.Path.GetFileName(_Filename)
			End If
			' The asterisk marks pending changes; for example, an unsaved "C:\x\Foo.c4d" shows as
			' "Foo.c4d*".
			If Unsaved Then
				Result += "*"
			End If
			Return Result
		End Get
	End Property
	Private _Unsaved As Boolean
	Public Property Unsaved() As Boolean
		<DebuggerHidden()> _
		Get
			Return _Unsaved
		End Get
		Protected Set(ByVal Value As Boolean)
			If _Unsaved <> Value Then
				_Unsaved = Value
				' Despite its name, this event fires on every change of the flag, including when
				' the document becomes saved again.
				RaiseEvent BecameUnsaved(Me, EventArgs.Empty)
				' Dokumentname ändert sich
				UpdateView(False)
			End If
		End Set
	End Property
	Public Function CheckUnsaved(Optional ByVal Force As Boolean = False) As Boolean
		If _Unsaved Then
			Dim MessageBoxButtons As Windows.Forms.MessageBoxButtons
			Dim MessageBoxDefaultButton As Windows.Forms.MessageBoxDefaultButton
			' Forced checks drop Cancel so the user must decide, with Yes as the default.
			' Otherwise Cancel is the default.
			If Force Then
				MessageBoxButtons = Windows.Forms.MessageBoxButtons.YesNo
				MessageBoxDefaultButton = Windows.Forms.MessageBoxDefaultButton.Button1
			Else
				MessageBoxButtons = Windows.Forms.MessageBoxButtons.YesNoCancel
				MessageBoxDefaultButton = Windows.Forms.MessageBoxDefaultButton.Button3
			End If
			Select Case MessageBox.Show(My.Resources.ContainsUnsavedChanges, My.Resources.ContainsUnsavedChangesCaption, MessageBoxButtons, Windows.Forms.MessageBoxIcon.Question, MessageBoxDefaultButton)
				Case Windows.Forms.DialogResult.Yes
					Save(False)
					' Save may leave the document unsaved, for example when the user aborts a
					' dialog. The result is then False, so the caller should not go on.
					Return Not Unsaved
				Case Windows.Forms.DialogResult.No
					Return True
				Case Windows.Forms.DialogResult.Cancel
					Return False
			End Select
		Else
			Return True
		End If
	End Function


#Region "UpdateView"
	Public Sub UpdateView(ByVal UpdateContent As Boolean)
		' Anything that UpdateContent or UpdateUI changes in Filename or Unsaved calls UpdateView
		' again. Those nested calls do nothing while updates are suspended, which prevents endless
		' recursion.
		If _UpdateEnabled Then
			SuspendUpdate()
			If UpdateContent Then
				Me.UpdateContent()
			End If
			Me.UpdateUI()
			ResumeUpdate()
		End If
	End Sub
	Private _UpdateEnabled As Boolean = True
	<DebuggerHidden()> _
	Protected Sub SuspendUpdate()
		_UpdateEnabled = False
	End Sub
	<DebuggerHidden()> _
	Protected Sub ResumeUpdate()
		_UpdateEnabled = True
	End Sub
#End Region

	Private disposed As Boolean = False        ' To detect redundant calls
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposed Then
		End If
		Me.disposed = True
	End Sub
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
End Class
