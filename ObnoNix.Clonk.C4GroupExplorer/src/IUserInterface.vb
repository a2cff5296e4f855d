' Contracts between the explorer's main window and the documents it shows. The interface is driven
' through `CreateDocumentUI` and `RemoveDocumentUI`, which pair a document with its own view, and
' also exposes shared dialogs, the cursor, the address text and a fixed set of named user actions.
' An `IUserAction` bundles text, an image and a settable `Enabled` flag, and raises `Action` when
' triggered. A document manager holds the UI and the document list, and says which document is
' active.
Imports System.Windows.Forms
Imports System.Drawing

Public Interface IUserInterface
''' <summary>
''' The returned view is handed back to `RemoveDocumentUI` when the document's view goes away.
''' </summary>
Function CreateDocumentUI(ByVal Document As BaseDocument) As IDocumentUI
Sub RemoveDocumentUI(ByVal UI As IDocumentUI)
Event CheckUserActions As EventHandler

ReadOnly Property Form() As IWin32Window
Property Cursor() As Cursor

ReadOnly Property AddFileDialog() As OpenFileDialog
ReadOnly Property SaveAsDialog() As CompressionSaveFileDialog
ReadOnly Property ExtractSingleFileDialog() As SaveFileDialog
ReadOnly Property ExtractToFolderDialog() As FolderBrowserDialog

Property Address() As String

#Region "User Actions"
ReadOnly Property GoToParentFolder() As IUserAction
ReadOnly Property Save() As IUserAction
ReadOnly Property SaveAs() As IUserAction
ReadOnly Property Properties() As IUserAction
ReadOnly Property Cut() As IUserAction
ReadOnly Property Copy() As IUserAction
ReadOnly Property Paste() As IUserAction
ReadOnly Property Delete() As IUserAction
ReadOnly Property SelectAll() As IUserAction
ReadOnly Property InvertSelection() As IUserAction
ReadOnly Property Rename() As IUserAction
ReadOnly Property Extract() As IUserAction
ReadOnly Property AddFile() As IUserAction
ReadOnly Property CreateDirectory() As IUserAction
#End Region
End Interface
Public Interface IUserAction
Event Action As EventHandler
''' <summary>
''' Settable, so the state of each action can be switched on and off while the window is open.
''' </summary>
Property Enabled() As Boolean
ReadOnly Property Text() As String
ReadOnly Property Image() As Drawing.Image
End Interface
Public Interface IDocumentManager
ReadOnly Property UserInterface() As IUserInterface
ReadOnly Property Documents() As IList(Of BaseDocument)
''' <summary>
''' Lets a document check whether its view is the active one.
''' </summary>
Function IsDocumentActive(ByVal Document As BaseDocument) As Boolean
End Interface
Public Interface IDocumentUI
ReadOnly Property Document() As BaseDocument
ReadOnly Property Container() As Control
Property ContainerTitle() As String
Sub Activate()
Event Activated As EventHandler
Event Deactivate As EventHandler
End Interface
