<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.uxDataGridView = New System.Windows.Forms.DataGridView
        Me.labelWADs = New System.Windows.Forms.Label
        CType(Me.uxDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxDataGridView
        '
        Me.uxDataGridView.AllowUserToAddRows = False
        Me.uxDataGridView.AllowUserToDeleteRows = False
        Me.uxDataGridView.AllowUserToOrderColumns = True
        Me.uxDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.uxDataGridView.Location = New System.Drawing.Point(15, 12)
        Me.uxDataGridView.Name = "uxDataGridView"
        Me.uxDataGridView.Size = New System.Drawing.Size(793, 310)
        Me.uxDataGridView.TabIndex = 0
        '
        'labelWADs
        '
        Me.labelWADs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labelWADs.AutoSize = True
        Me.labelWADs.Location = New System.Drawing.Point(14, 330)
        Me.labelWADs.Name = "labelWADs"
        Me.labelWADs.Size = New System.Drawing.Size(13, 13)
        Me.labelWADs.TabIndex = 2
        Me.labelWADs.Text = "0"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 352)
        Me.Controls.Add(Me.labelWADs)
        Me.Controls.Add(Me.uxDataGridView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WAD Informer"
        Me.TopMost = True
        CType(Me.uxDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents uxDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents labelWADs As System.Windows.Forms.Label

End Class
