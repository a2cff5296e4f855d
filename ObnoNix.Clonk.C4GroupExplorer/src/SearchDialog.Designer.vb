<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.gbMethod = New System.Windows.Forms.GroupBox()
		Me.rbMethodRegularExpressions = New System.Windows.Forms.RadioButton()
		Me.rbMethodWildcards = New System.Windows.Forms.RadioButton()
		Me.rbMethodTextMatch = New System.Windows.Forms.RadioButton()
		Me.txtSearch = New System.Windows.Forms.TextBox()
		Me.TableLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.gbOptions = New System.Windows.Forms.GroupBox()
		Me.cbIgnoreCase = New System.Windows.Forms.CheckBox()
		Me.gbDocuments = New System.Windows.Forms.GroupBox()
		Me.btnCheckActive = New System.Windows.Forms.Button()
		Me.btnCheckAll = New System.Windows.Forms.Button()
		Me.tvDocuments = New System.Windows.Forms.TreeView()
		Me.pnlButtons = New System.Windows.Forms.Panel()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.gbMethod.SuspendLayout()
		Me.TableLayout.SuspendLayout()
		Me.gbOptions.SuspendLayout()
		Me.gbDocuments.SuspendLayout()
		Me.pnlButtons.SuspendLayout()
		Me.SuspendLayout()
		'
		'gbMethod
		'
		Me.gbMethod.Controls.Add(Me.rbMethodRegularExpressions)
		Me.gbMethod.Controls.Add(Me.rbMethodWildcards)
		Me.gbMethod.Controls.Add(Me.rbMethodTextMatch)
		Me.gbMethod.Dock = System.Windows.Forms.DockStyle.Fill
		Me.gbMethod.Location = New System.Drawing.Point(3, 28)
		Me.gbMethod.Name = "gbMethod"
		Me.gbMethod.Size = New System.Drawing.Size(156, 94)
		Me.gbMethod.TabIndex = 1
		Me.gbMethod.TabStop = False
		Me.gbMethod.Text = "Method"
		'
		'rbMethodRegularExpressions
		'
		Me.rbMethodRegularExpressions.AutoSize = True
		Me.rbMethodRegularExpressions.Location = New System.Drawing.Point(6, 65)
		Me.rbMethodRegularExpressions.Name = "rbMethodRegularExpressions"
		Me.rbMethodRegularExpressions.Size = New System.Drawing.Size(137, 17)
		Me.rbMethodRegularExpressions.TabIndex = 2
		Me.rbMethodRegularExpressions.TabStop = True
		Me.rbMethodRegularExpressions.Text = "Use regular expressions"
		Me.rbMethodRegularExpressions.UseVisualStyleBackColor = True
		'
		'rbMethodWildcards
		'
		Me.rbMethodWildcards.AutoSize = True
		Me.rbMethodWildcards.Location = New System.Drawing.Point(6, 42)
		Me.rbMethodWildcards.Name = "rbMethodWildcards"
		Me.rbMethodWildcards.Size = New System.Drawing.Size(91, 17)
		Me.rbMethodWildcards.TabIndex = 1
		Me.rbMethodWildcards.TabStop = True
		Me.rbMethodWildcards.Text = "Use wildcards"
		Me.rbMethodWildcards.UseVisualStyleBackColor = True
		'
		'rbMethodTextMatch
		'
		Me.rbMethodTextMatch.AutoSize = True
		Me.rbMethodTextMatch.Checked = True
		Me.rbMethodTextMatch.Location = New System.Drawing.Point(6, 19)
		Me.rbMethodTextMatch.Name = "rbMethodTextMatch"
		Me.rbMethodTextMatch.Size = New System.Drawing.Size(78, 17)
		Me.rbMethodTextMatch.TabIndex = 0
		Me.rbMethodTextMatch.TabStop = True
		Me.rbMethodTextMatch.Text = "Text match"
		Me.rbMethodTextMatch.UseVisualStyleBackColor = True
		'
		'txtSearch
		'
		Me.TableLayout.SetColumnSpan(Me.txtSearch, 2)
		Me.txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtSearch.Location = New System.Drawing.Point(3, 3)
		Me.txtSearch.Name = "txtSearch"
		Me.txtSearch.Size = New System.Drawing.Size(319, 20)
		Me.txtSearch.TabIndex = 0
		'
		'TableLayout
		'
		Me.TableLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TableLayout.ColumnCount = 2
		Me.TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayout.Controls.Add(Me.txtSearch, 0, 0)
		Me.TableLayout.Controls.Add(Me.gbMethod, 0, 1)
		Me.TableLayout.Controls.Add(Me.gbOptions, 1, 1)
		Me.TableLayout.Controls.Add(Me.gbDocuments, 0, 2)
		Me.TableLayout.Controls.Add(Me.pnlButtons, 1, 3)
		Me.TableLayout.Location = New System.Drawing.Point(12, 12)
		Me.TableLayout.Name = "TableLayout"
		Me.TableLayout.RowCount = 4
		Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
		Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
		Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
		Me.TableLayout.Size = New System.Drawing.Size(325, 370)
		Me.TableLayout.TabIndex = 0
		'
		'gbOptions
		'
		Me.gbOptions.Controls.Add(Me.cbIgnoreCase)
		Me.gbOptions.Dock = System.Windows.Forms.DockStyle.Fill
		Me.gbOptions.Location = New System.Drawing.Point(165, 28)
		Me.gbOptions.Name = "gbOptions"
		Me.gbOptions.Size = New System.Drawing.Size(157, 94)
		Me.gbOptions.TabIndex = 2
		Me.gbOptions.TabStop = False
		Me.gbOptions.Text = "Options"
		'
		'cbIgnoreCase
		'
		Me.cbIgnoreCase.AutoSize = True
		Me.cbIgnoreCase.Checked = True
		Me.cbIgnoreCase.CheckState = System.Windows.Forms.CheckState.Checked
		Me.cbIgnoreCase.Location = New System.Drawing.Point(6, 20)
		Me.cbIgnoreCase.Name = "cbIgnoreCase"
		Me.cbIgnoreCase.Size = New System.Drawing.Size(82, 17)
		Me.cbIgnoreCase.TabIndex = 0
		Me.cbIgnoreCase.Text = "Ignore case"
		Me.cbIgnoreCase.UseVisualStyleBackColor = True
		'
		'gbDocuments
		'
		Me.gbDocuments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TableLayout.SetColumnSpan(Me.gbDocuments, 2)
		Me.gbDocuments.Controls.Add(Me.btnCheckActive)
		Me.gbDocuments.Controls.Add(Me.btnCheckAll)
		Me.gbDocuments.Controls.Add(Me.tvDocuments)
		Me.gbDocuments.Location = New System.Drawing.Point(3, 128)
		Me.gbDocuments.Name = "gbDocuments"
		Me.gbDocuments.Size = New System.Drawing.Size(319, 209)
		Me.gbDocuments.TabIndex = 3
		Me.gbDocuments.TabStop = False
		Me.gbDocuments.Text = "Documents"
		'
		'btnCheckActive
		'
		Me.btnCheckActive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCheckActive.Location = New System.Drawing.Point(138, 14)
		Me.btnCheckActive.Name = "btnCheckActive"
		Me.btnCheckActive.Size = New System.Drawing.Size(104, 23)
		Me.btnCheckActive.TabIndex = 0
		Me.btnCheckActive.Text = "Active document"
		Me.btnCheckActive.UseVisualStyleBackColor = True
		'
		'btnCheckAll
		'
		Me.btnCheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCheckAll.Location = New System.Drawing.Point(248, 14)
		Me.btnCheckAll.Name = "btnCheckAll"
		Me.btnCheckAll.Size = New System.Drawing.Size(65, 23)
		Me.btnCheckAll.TabIndex = 1
		Me.btnCheckAll.Text = "All"
		Me.btnCheckAll.UseVisualStyleBackColor = True
		'
		'tvDocuments
		'
		Me.tvDocuments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tvDocuments.CheckBoxes = True
		Me.tvDocuments.Location = New System.Drawing.Point(6, 40)
		Me.tvDocuments.Name = "tvDocuments"
		Me.tvDocuments.Size = New System.Drawing.Size(307, 163)
		Me.tvDocuments.TabIndex = 2
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.Add(Me.btnCancel)
		Me.pnlButtons.Controls.Add(Me.btnOK)
		Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlButtons.Location = New System.Drawing.Point(165, 343)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(157, 24)
		Me.pnlButtons.TabIndex = 4
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.Location = New System.Drawing.Point(86, 0)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(71, 23)
		Me.btnCancel.TabIndex = 1
		Me.btnCancel.Text = "&Cancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.Location = New System.Drawing.Point(5, 0)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(75, 23)
		Me.btnOK.TabIndex = 0
		Me.btnOK.Text = "&OK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'SearchDialog
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(349, 394)
		Me.Controls.Add(Me.TableLayout)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(355, 420)
		Me.Name = "SearchDialog"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Search C4Group archives..."
		Me.gbMethod.ResumeLayout(False)
		Me.gbMethod.PerformLayout()
		Me.TableLayout.ResumeLayout(False)
		Me.TableLayout.PerformLayout()
		Me.gbOptions.ResumeLayout(False)
		Me.gbOptions.PerformLayout()
		Me.gbDocuments.ResumeLayout(False)
		Me.pnlButtons.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents gbMethod As System.Windows.Forms.GroupBox
	Friend WithEvents txtSearch As System.Windows.Forms.TextBox
	Friend WithEvents rbMethodTextMatch As System.Windows.Forms.RadioButton
	Friend WithEvents TableLayout As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents rbMethodRegularExpressions As System.Windows.Forms.RadioButton
	Friend WithEvents rbMethodWildcards As System.Windows.Forms.RadioButton
	Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
	Friend WithEvents cbIgnoreCase As System.Windows.Forms.CheckBox
	Friend WithEvents gbDocuments As System.Windows.Forms.GroupBox
	Friend WithEvents tvDocuments As System.Windows.Forms.TreeView
	Friend WithEvents pnlButtons As System.Windows.Forms.Panel
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCheckActive As System.Windows.Forms.Button
	Friend WithEvents btnCheckAll As System.Windows.Forms.Button

End Class
