<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cboCOM = New System.Windows.Forms.ComboBox()
        Me.MainTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.DesconectarButton = New System.Windows.Forms.Button()
        Me.ConectarButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ParamsTableLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblM2NetStat = New System.Windows.Forms.Label()
        Me.StatusPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.GuardarButton = New System.Windows.Forms.Button()
        Me.ParamsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.M2ComPort = New System.IO.Ports.SerialPort(Me.components)
        Me.MainTableLayoutPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ParamsTableLayout.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboCOM
        '
        Me.cboCOM.FormattingEnabled = True
        Me.cboCOM.Location = New System.Drawing.Point(88, 7)
        Me.cboCOM.Name = "cboCOM"
        Me.cboCOM.Size = New System.Drawing.Size(449, 21)
        Me.cboCOM.TabIndex = 0
        '
        'MainTableLayoutPanel
        '
        Me.MainTableLayoutPanel.ColumnCount = 1
        Me.MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainTableLayoutPanel.Controls.Add(Me.Panel1, 0, 0)
        Me.MainTableLayoutPanel.Controls.Add(Me.ParamsTableLayout, 0, 1)
        Me.MainTableLayoutPanel.Location = New System.Drawing.Point(12, 12)
        Me.MainTableLayoutPanel.Name = "MainTableLayoutPanel"
        Me.MainTableLayoutPanel.RowCount = 2
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainTableLayoutPanel.Size = New System.Drawing.Size(873, 408)
        Me.MainTableLayoutPanel.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.DesconectarButton)
        Me.Panel1.Controls.Add(Me.ConectarButton)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cboCOM)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(867, 34)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.g3834
        Me.PictureBox1.Location = New System.Drawing.Point(799, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(62, 34)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'DesconectarButton
        '
        Me.DesconectarButton.Location = New System.Drawing.Point(670, 1)
        Me.DesconectarButton.Name = "DesconectarButton"
        Me.DesconectarButton.Size = New System.Drawing.Size(97, 31)
        Me.DesconectarButton.TabIndex = 2
        Me.DesconectarButton.Text = "Desconectar"
        Me.DesconectarButton.UseVisualStyleBackColor = True
        '
        'ConectarButton
        '
        Me.ConectarButton.Location = New System.Drawing.Point(557, 2)
        Me.ConectarButton.Name = "ConectarButton"
        Me.ConectarButton.Size = New System.Drawing.Size(97, 31)
        Me.ConectarButton.TabIndex = 1
        Me.ConectarButton.Text = "Conectar"
        Me.ConectarButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Puerto:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ParamsTableLayout
        '
        Me.ParamsTableLayout.ColumnCount = 2
        Me.ParamsTableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.ParamsTableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.ParamsTableLayout.Controls.Add(Me.Panel2, 1, 0)
        Me.ParamsTableLayout.Controls.Add(Me.ParamsFlowLayoutPanel, 0, 0)
        Me.ParamsTableLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParamsTableLayout.Location = New System.Drawing.Point(3, 43)
        Me.ParamsTableLayout.Name = "ParamsTableLayout"
        Me.ParamsTableLayout.RowCount = 1
        Me.ParamsTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ParamsTableLayout.Size = New System.Drawing.Size(867, 362)
        Me.ParamsTableLayout.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblM2NetStat)
        Me.Panel2.Controls.Add(Me.StatusPanel)
        Me.Panel2.Controls.Add(Me.GuardarButton)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(609, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(255, 356)
        Me.Panel2.TabIndex = 0
        '
        'lblM2NetStat
        '
        Me.lblM2NetStat.Font = New System.Drawing.Font("Source Code Pro", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblM2NetStat.Location = New System.Drawing.Point(6, 263)
        Me.lblM2NetStat.Name = "lblM2NetStat"
        Me.lblM2NetStat.Size = New System.Drawing.Size(249, 25)
        Me.lblM2NetStat.TabIndex = 1
        Me.lblM2NetStat.Text = "Label2"
        Me.lblM2NetStat.Visible = False
        '
        'StatusPanel
        '
        Me.StatusPanel.AutoScroll = True
        Me.StatusPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.StatusPanel.Location = New System.Drawing.Point(6, 3)
        Me.StatusPanel.Name = "StatusPanel"
        Me.StatusPanel.Size = New System.Drawing.Size(249, 257)
        Me.StatusPanel.TabIndex = 2
        '
        'GuardarButton
        '
        Me.GuardarButton.BackColor = System.Drawing.Color.ForestGreen
        Me.GuardarButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuardarButton.ForeColor = System.Drawing.Color.White
        Me.GuardarButton.Location = New System.Drawing.Point(6, 291)
        Me.GuardarButton.Name = "GuardarButton"
        Me.GuardarButton.Size = New System.Drawing.Size(246, 62)
        Me.GuardarButton.TabIndex = 0
        Me.GuardarButton.Text = "Guardar"
        Me.GuardarButton.UseVisualStyleBackColor = False
        Me.GuardarButton.Visible = False
        '
        'ParamsFlowLayoutPanel
        '
        Me.ParamsFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.ParamsFlowLayoutPanel.Location = New System.Drawing.Point(3, 3)
        Me.ParamsFlowLayoutPanel.Name = "ParamsFlowLayoutPanel"
        Me.ParamsFlowLayoutPanel.Size = New System.Drawing.Size(600, 342)
        Me.ParamsFlowLayoutPanel.TabIndex = 1
        '
        'M2ComPort
        '
        Me.M2ComPort.BaudRate = 115200
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(897, 432)
        Me.Controls.Add(Me.MainTableLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "DALTANOR::M2Net  - Configuración"
        Me.MainTableLayoutPanel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ParamsTableLayout.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboCOM As System.Windows.Forms.ComboBox
    Friend WithEvents MainTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DesconectarButton As System.Windows.Forms.Button
    Friend WithEvents ConectarButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ParamsTableLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GuardarButton As System.Windows.Forms.Button
    Friend WithEvents ParamsFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents M2ComPort As System.IO.Ports.SerialPort
    Friend WithEvents lblM2NetStat As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents StatusPanel As System.Windows.Forms.FlowLayoutPanel

End Class
