<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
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

    Friend WithEvents LabelProductName As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents LabelCopyright As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm))
        Me.LabelProductName = New System.Windows.Forms.Label
        Me.LabelVersion = New System.Windows.Forms.Label
        Me.LabelCopyright = New System.Windows.Forms.Label
        Me.lnkClonk = New System.Windows.Forms.LinkLabel
        Me.OKButton = New System.Windows.Forms.Button
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lbLibraries = New System.Windows.Forms.ListBox
        Me.txtLibraryDescription = New System.Windows.Forms.TextBox
        Me.lnkMail = New System.Windows.Forms.LinkLabel
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelProductName
        '
        Me.LabelProductName.AccessibleDescription = Nothing
        Me.LabelProductName.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelProductName, "LabelProductName")
        Me.LabelProductName.Name = "LabelProductName"
        '
        'LabelVersion
        '
        Me.LabelVersion.AccessibleDescription = Nothing
        Me.LabelVersion.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelVersion, "LabelVersion")
        Me.LabelVersion.Font = Nothing
        Me.LabelVersion.Name = "LabelVersion"
        '
        'LabelCopyright
        '
        Me.LabelCopyright.AccessibleDescription = Nothing
        Me.LabelCopyright.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelCopyright, "LabelCopyright")
        Me.LabelCopyright.Font = Nothing
        Me.LabelCopyright.Name = "LabelCopyright"
        '
        'lnkClonk
        '
        Me.lnkClonk.AccessibleDescription = Nothing
        Me.lnkClonk.AccessibleName = Nothing
        resources.ApplyResources(Me.lnkClonk, "lnkClonk")
        Me.lnkClonk.Font = Nothing
        Me.lnkClonk.Name = "lnkClonk"
        Me.lnkClonk.TabStop = True
        Me.lnkClonk.UseCompatibleTextRendering = True
        '
        'OKButton
        '
        Me.OKButton.AccessibleDescription = Nothing
        Me.OKButton.AccessibleName = Nothing
        resources.ApplyResources(Me.OKButton, "OKButton")
        Me.OKButton.BackgroundImage = Nothing
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Font = Nothing
        Me.OKButton.Name = "OKButton"
        '
        'picLogo
        '
        Me.picLogo.AccessibleDescription = Nothing
        Me.picLogo.AccessibleName = Nothing
        resources.ApplyResources(Me.picLogo, "picLogo")
        Me.picLogo.BackgroundImage = Nothing
        Me.picLogo.Font = Nothing
        Me.picLogo.Image = My.Resources.Resources.ApplicationLogo
        Me.picLogo.ImageLocation = Nothing
        Me.picLogo.Name = "picLogo"
        Me.picLogo.TabStop = False
        '
        'lbLibraries
        '
        Me.lbLibraries.AccessibleDescription = Nothing
        Me.lbLibraries.AccessibleName = Nothing
        resources.ApplyResources(Me.lbLibraries, "lbLibraries")
        Me.lbLibraries.BackgroundImage = Nothing
        Me.lbLibraries.Font = Nothing
        Me.lbLibraries.FormattingEnabled = True
        Me.lbLibraries.Name = "lbLibraries"
        '
        'txtLibraryDescription
        '
        Me.txtLibraryDescription.AccessibleDescription = Nothing
        Me.txtLibraryDescription.AccessibleName = Nothing
        resources.ApplyResources(Me.txtLibraryDescription, "txtLibraryDescription")
        Me.txtLibraryDescription.BackgroundImage = Nothing
        Me.txtLibraryDescription.Font = Nothing
        Me.txtLibraryDescription.HideSelection = False
        Me.txtLibraryDescription.Name = "txtLibraryDescription"
        Me.txtLibraryDescription.ReadOnly = True
        '
        'lnkMail
        '
        Me.lnkMail.AccessibleDescription = Nothing
        Me.lnkMail.AccessibleName = Nothing
        resources.ApplyResources(Me.lnkMail, "lnkMail")
        Me.lnkMail.Font = Nothing
        Me.lnkMail.Name = "lnkMail"
        Me.lnkMail.TabStop = True
        Me.lnkMail.UseCompatibleTextRendering = True
        '
        'AboutForm
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.lnkMail)
        Me.Controls.Add(Me.txtLibraryDescription)
        Me.Controls.Add(Me.lbLibraries)
        Me.Controls.Add(Me.LabelProductName)
        Me.Controls.Add(Me.LabelCopyright)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.lnkClonk)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.picLogo)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.ShowInTaskbar = False
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lnkClonk As System.Windows.Forms.LinkLabel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lbLibraries As System.Windows.Forms.ListBox
    Friend WithEvents txtLibraryDescription As System.Windows.Forms.TextBox
    Friend WithEvents lnkMail As System.Windows.Forms.LinkLabel

End Class
