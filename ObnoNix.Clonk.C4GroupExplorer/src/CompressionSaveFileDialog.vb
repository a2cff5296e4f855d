''' <summary>
''' The save dialog of Save As, with the choice of the compression level: 0 stores, 9 compresses
''' best.
''' </summary>
Public Class CompressionSaveFileDialog
    Inherits FileDlgExtenders.FileDialogControlBase

    Private ReadOnly nudCompressionRate As New NumericUpDown With {.Minimum = 0, .Maximum = 9, .Value = 6, .Location = New Point(250, 8), .Width = 50}

    Public Sub New()
        Controls.Add(New Label With {.Text = "Compression level (0 = store, 9 = best):", .Location = New Point(8, 10), .AutoSize = True})
        Controls.Add(nudCompressionRate)
        Size = New Size(310, 40)
    End Sub

    Public ReadOnly Property CompressionRate As Integer
        Get
            Return CInt(nudCompressionRate.Value)
        End Get
    End Property
End Class
