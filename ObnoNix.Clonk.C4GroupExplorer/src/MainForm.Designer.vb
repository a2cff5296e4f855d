<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.msMain = New System.Windows.Forms.MenuStrip
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.tcDocuments = New System.Windows.Forms.TabControl
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInvertSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRename = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExtract = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCreateDirectory = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuGoToParentFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRegistration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.tbbNew = New System.Windows.Forms.ToolStripButton
        Me.tbbOpen = New System.Windows.Forms.ToolStripButton
        Me.tbbSave = New System.Windows.Forms.ToolStripButton
        Me.tbbSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbCut = New System.Windows.Forms.ToolStripButton
        Me.tbbCopy = New System.Windows.Forms.ToolStripButton
        Me.tbbPaste = New System.Windows.Forms.ToolStripButton
        Me.tbbDelete = New System.Windows.Forms.ToolStripButton
        Me.tbbSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbRename = New System.Windows.Forms.ToolStripButton
        Me.tbbExtract = New System.Windows.Forms.ToolStripButton
        Me.tbbCreateDirectory = New System.Windows.Forms.ToolStripButton
        Me.tbbProperties = New System.Windows.Forms.ToolStripButton
        Me.tbbSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbGoToParentFolder = New System.Windows.Forms.ToolStripButton
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgAddFile = New System.Windows.Forms.OpenFileDialog
        Me.dlgExtractSingleFile = New System.Windows.Forms.SaveFileDialog
        Me.dlgExtractToFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.msMain.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'msMain
        '
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuHelp})
        Me.msMain.Name = "msMain"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.mnuClose, Me.mnuSeparator1, Me.mnuProperties, Me.mnuSeparator2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Image = My.Resources.NewDocument
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuNew.Text = "&New"
        '
        'mnuOpen
        '
        Me.mnuOpen.Image = My.Resources.Open
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuSave
        '
        Me.mnuSave.Image = My.Resources.Save
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuClose.Text = "&Close"
        '
        'mnuProperties
        '
        Me.mnuProperties.Image = My.Resources.Properties
        Me.mnuProperties.Name = "mnuProperties"
        Me.mnuProperties.Text = "P&roperties..."
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuDelete, Me.mnuSeparator3, Me.mnuSelectAll, Me.mnuInvertSelection, Me.mnuSeparator4, Me.mnuRename, Me.mnuExtract, Me.mnuAddFile, Me.mnuCreateDirectory, Me.mnuSeparator5, Me.mnuGoToParentFolder})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuCut
        '
        Me.mnuCut.Image = My.Resources.Cut
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.Text = "Cu&t"
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = My.Resources.Copy
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Image = My.Resources.Paste
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Text = "&Paste"
        '
        'mnuDelete
        '
        Me.mnuDelete.Image = My.Resources.Delete
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Text = "&Delete"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.Text = "Select &All"
        '
        'mnuInvertSelection
        '
        Me.mnuInvertSelection.Name = "mnuInvertSelection"
        Me.mnuInvertSelection.Text = "&Invert Selection"
        '
        'mnuRename
        '
        Me.mnuRename.Image = My.Resources.Rename
        Me.mnuRename.Name = "mnuRename"
        Me.mnuRename.ShortcutKeys = CType((System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.mnuRename.Text = "Re&name"
        '
        'mnuExtract
        '
        Me.mnuExtract.Image = My.Resources.Arrow
        Me.mnuExtract.Name = "mnuExtract"
        Me.mnuExtract.Text = "E&xtract..."
        '
        'mnuAddFile
        '
        Me.mnuAddFile.Name = "mnuAddFile"
        Me.mnuAddFile.Text = "Add &File..."
        '
        'mnuCreateDirectory
        '
        Me.mnuCreateDirectory.Image = My.Resources.NewFolder
        Me.mnuCreateDirectory.Name = "mnuCreateDirectory"
        Me.mnuCreateDirectory.Text = "Create F&older"
        '
        'mnuGoToParentFolder
        '
        Me.mnuGoToParentFolder.Image = My.Resources.GoToParentFolder
        Me.mnuGoToParentFolder.Name = "mnuGoToParentFolder"
        Me.mnuGoToParentFolder.Text = "&Up One Level"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRegistration, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'mnuRegistration
        '
        Me.mnuRegistration.Name = "mnuRegistration"
        Me.mnuRegistration.Text = "&Registration..."
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&About..."
        '
        'tbbNew
        '
        Me.tbbNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbNew.Image = My.Resources.NewDocument
        Me.tbbNew.Name = "tbbNew"
        Me.tbbNew.Text = "New"
        '
        'tbbOpen
        '
        Me.tbbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbOpen.Image = My.Resources.Open
        Me.tbbOpen.Name = "tbbOpen"
        Me.tbbOpen.Text = "Open"
        '
        'tbbSave
        '
        Me.tbbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbSave.Image = My.Resources.Save
        Me.tbbSave.Name = "tbbSave"
        Me.tbbSave.Text = "Save"
        '
        'tbbCut
        '
        Me.tbbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbCut.Image = My.Resources.Cut
        Me.tbbCut.Name = "tbbCut"
        Me.tbbCut.Text = "Cut"
        '
        'tbbCopy
        '
        Me.tbbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbCopy.Image = My.Resources.Copy
        Me.tbbCopy.Name = "tbbCopy"
        Me.tbbCopy.Text = "Copy"
        '
        'tbbPaste
        '
        Me.tbbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbPaste.Image = My.Resources.Paste
        Me.tbbPaste.Name = "tbbPaste"
        Me.tbbPaste.Text = "Paste"
        '
        'tbbDelete
        '
        Me.tbbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbDelete.Image = My.Resources.Delete
        Me.tbbDelete.Name = "tbbDelete"
        Me.tbbDelete.Text = "Delete"
        '
        'tbbRename
        '
        Me.tbbRename.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbRename.Image = My.Resources.Rename
        Me.tbbRename.Name = "tbbRename"
        Me.tbbRename.Text = "Rename"
        '
        'tbbExtract
        '
        Me.tbbExtract.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbExtract.Image = My.Resources.Arrow
        Me.tbbExtract.Name = "tbbExtract"
        Me.tbbExtract.Text = "Extract"
        '
        'tbbCreateDirectory
        '
        Me.tbbCreateDirectory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbCreateDirectory.Image = My.Resources.NewFolder
        Me.tbbCreateDirectory.Name = "tbbCreateDirectory"
        Me.tbbCreateDirectory.Text = "Create Folder"
        '
        'tbbProperties
        '
        Me.tbbProperties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbProperties.Image = My.Resources.Properties
        Me.tbbProperties.Name = "tbbProperties"
        Me.tbbProperties.Text = "Properties"
        '
        'tbbGoToParentFolder
        '
        Me.tbbGoToParentFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbGoToParentFolder.Image = My.Resources.GoToParentFolder
        Me.tbbGoToParentFolder.Name = "tbbGoToParentFolder"
        Me.tbbGoToParentFolder.Text = "Up One Level"
        '
        'tsMain
        '
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbbNew, Me.tbbOpen, Me.tbbSave, Me.tbbSeparator6, Me.tbbCut, Me.tbbCopy, Me.tbbPaste, Me.tbbDelete, Me.tbbSeparator7, Me.tbbRename, Me.tbbExtract, Me.tbbCreateDirectory, Me.tbbProperties, Me.tbbSeparator8, Me.tbbGoToParentFolder})
        Me.tsMain.Name = "tsMain"
        '
        'txtAddress
        '
        Me.txtAddress.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ReadOnly = True
        '
        'tcDocuments
        '
        Me.tcDocuments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcDocuments.Name = "tcDocuments"
        '
        'dlgAddFile
        '
        Me.dlgAddFile.Multiselect = True
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 460)
        Me.Controls.Add(Me.tcDocuments)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.msMain)
        Me.MainMenuStrip = Me.msMain
        Me.Name = "MainForm"
        Me.Text = "C4Group Explorer"
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents msMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tcDocuments As System.Windows.Forms.TabControl
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInvertSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtract As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateDirectory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGoToParentFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRegistration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbbCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbbRename As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbExtract As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbCreateDirectory As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbProperties As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbbGoToParentFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgAddFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgExtractSingleFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgExtractToFolder As System.Windows.Forms.FolderBrowserDialog
End Class
