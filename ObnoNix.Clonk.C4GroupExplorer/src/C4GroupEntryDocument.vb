Imports System.ComponentModel
Imports ObnoNix.Clonk.C4Group

''' <summary>
''' Base for documents tied to one archive entry; the entry is set once in the constructor and
''' can only be read afterwards.
''' </summary>
Public MustInherit Class C4GroupEntryDocument
    Inherits BaseDocument

    ''' Initializes the document, sets the manager and entry
    Public Sub New(ByVal Manager As IDocumentManager, ByVal Entry As C4GroupEntry)
        MyBase.New(Manager)

        ' Entry is stored without a check for Nothing, and subclasses such as TextDocument
        ' read it inside their own constructors.
        _Entry = Entry
    End Sub

    ''' The entry (file) in the C4Group on which the document is based
    Public ReadOnly Property Entry() As C4GroupEntry
        <DebuggerHidden()> _
        Get
            Return _Entry
        End Get
    End Property

    ''' The entry (file) in the C4Group on which the document is based
    Private _Entry As C4GroupEntry
End Class
