<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationForm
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
        Dim gbBorder As System.Windows.Forms.GroupBox
        Dim lblDescription As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationForm))
        Me.chkAskForRegistration = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnSelectFile = New System.Windows.Forms.Button
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        gbBorder = New System.Windows.Forms.GroupBox
        lblDescription = New System.Windows.Forms.Label
        gbBorder.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbBorder
        '
        gbBorder.AccessibleDescription = Nothing
        gbBorder.AccessibleName = Nothing
        resources.ApplyResources(gbBorder, "gbBorder")
        gbBorder.BackgroundImage = Nothing
        gbBorder.Controls.Add(Me.chkAskForRegistration)
        gbBorder.Controls.Add(Me.btnCancel)
        gbBorder.Controls.Add(Me.btnOK)
        gbBorder.Controls.Add(lblDescription)
        gbBorder.Controls.Add(Me.btnSelectFile)
        gbBorder.Controls.Add(Me.txtFile)
        gbBorder.Font = Nothing
        gbBorder.Name = "gbBorder"
        gbBorder.TabStop = False
        '
        'chkAskForRegistration
        '
        Me.chkAskForRegistration.AccessibleDescription = Nothing
        Me.chkAskForRegistration.AccessibleName = Nothing
        resources.ApplyResources(Me.chkAskForRegistration, "chkAskForRegistration")
        Me.chkAskForRegistration.BackgroundImage = Nothing
        Me.chkAskForRegistration.Checked = True
        Me.chkAskForRegistration.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAskForRegistration.Font = Nothing
        Me.chkAskForRegistration.Name = "chkAskForRegistration"
        Me.chkAskForRegistration.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleDescription = Nothing
        Me.btnCancel.AccessibleName = Nothing
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackgroundImage = Nothing
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = Nothing
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.AccessibleDescription = Nothing
        Me.btnOK.AccessibleName = Nothing
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.BackgroundImage = Nothing
        Me.btnOK.Font = Nothing
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblDescription
        '
        lblDescription.AccessibleDescription = Nothing
        lblDescription.AccessibleName = Nothing
        resources.ApplyResources(lblDescription, "lblDescription")
        lblDescription.Font = Nothing
        lblDescription.Name = "lblDescription"
        '
        'btnSelectFile
        '
        Me.btnSelectFile.AccessibleDescription = Nothing
        Me.btnSelectFile.AccessibleName = Nothing
        resources.ApplyResources(Me.btnSelectFile, "btnSelectFile")
        Me.btnSelectFile.BackgroundImage = Nothing
        Me.btnSelectFile.Font = Nothing
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.UseVisualStyleBackColor = True
        '
        'txtFile
        '
        Me.txtFile.AccessibleDescription = Nothing
        Me.txtFile.AccessibleName = Nothing
        resources.ApplyResources(Me.txtFile, "txtFile")
        Me.txtFile.BackgroundImage = Nothing
        Me.txtFile.Font = Nothing
        Me.txtFile.Name = "txtFile"
        '
        'OpenFileDialog
        '
        resources.ApplyResources(Me.OpenFileDialog, "OpenFileDialog")
        '
        'RegistrationForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(gbBorder)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationForm"
        Me.ShowInTaskbar = False
        gbBorder.ResumeLayout(False)
        gbBorder.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkAskForRegistration As System.Windows.Forms.CheckBox
End Class
