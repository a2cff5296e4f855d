<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArchivePropertiesDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ArchivePropertiesDialog))
        Me.chkOriginalPackage = New System.Windows.Forms.CheckBox
        Me.lblAuthor = New System.Windows.Forms.Label
        Me.txtAuthor = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkApplyToSubFolders = New System.Windows.Forms.CheckBox
        Me.gbBorder = New System.Windows.Forms.GroupBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.gbBorder.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkOriginalPackage
        '
        resources.ApplyResources(Me.chkOriginalPackage, "chkOriginalPackage")
        Me.chkOriginalPackage.Name = "chkOriginalPackage"
        '
        'lblAuthor
        '
        resources.ApplyResources(Me.lblAuthor, "lblAuthor")
        Me.lblAuthor.Name = "lblAuthor"
        '
        'txtAuthor
        '
        resources.ApplyResources(Me.txtAuthor, "txtAuthor")
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.ReadOnly = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkApplyToSubFolders
        '
        resources.ApplyResources(Me.chkApplyToSubFolders, "chkApplyToSubFolders")
        Me.chkApplyToSubFolders.Name = "chkApplyToSubFolders"
        Me.chkApplyToSubFolders.UseVisualStyleBackColor = True
        '
        'gbBorder
        '
        resources.ApplyResources(Me.gbBorder, "gbBorder")
        Me.gbBorder.Controls.Add(Me.lblDescription)
        Me.gbBorder.Controls.Add(Me.chkOriginalPackage)
        Me.gbBorder.Controls.Add(Me.lblAuthor)
        Me.gbBorder.Controls.Add(Me.txtAuthor)
        Me.gbBorder.Name = "gbBorder"
        Me.gbBorder.TabStop = False
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'ArchivePropertiesDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.gbBorder)
        Me.Controls.Add(Me.chkApplyToSubFolders)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ArchivePropertiesDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.gbBorder.ResumeLayout(False)
        Me.gbBorder.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkOriginalPackage As System.Windows.Forms.CheckBox
    Friend WithEvents lblAuthor As System.Windows.Forms.Label
    Friend WithEvents txtAuthor As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkApplyToSubFolders As System.Windows.Forms.CheckBox
    Friend WithEvents gbBorder As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
End Class
