<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParameterControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.ParamLabel = New System.Windows.Forms.Label
        Me.ParamTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'ParamLabel
        '
        Me.ParamLabel.Font = New System.Drawing.Font("DejaVu Sans", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParamLabel.Location = New System.Drawing.Point(3, 7)
        Me.ParamLabel.Name = "ParamLabel"
        Me.ParamLabel.Size = New System.Drawing.Size(165, 20)
        Me.ParamLabel.TabIndex = 0
        Me.ParamLabel.Text = "[ParamLabel]"
        Me.ParamLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ParamTextBox
        '
        Me.ParamTextBox.Font = New System.Drawing.Font("DejaVu Sans Mono", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParamTextBox.Location = New System.Drawing.Point(174, 7)
        Me.ParamTextBox.Name = "ParamTextBox"
        Me.ParamTextBox.Size = New System.Drawing.Size(224, 21)
        Me.ParamTextBox.TabIndex = 1
        Me.ParamTextBox.Text = "[ParamTextBox]"
        '
        'ParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ParamTextBox)
        Me.Controls.Add(Me.ParamLabel)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ParameterControl"
        Me.Size = New System.Drawing.Size(401, 32)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ParamLabel As System.Windows.Forms.Label
    Friend WithEvents ParamTextBox As System.Windows.Forms.TextBox

End Class
