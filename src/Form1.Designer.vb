<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Me.SerialPort2 = New System.IO.Ports.SerialPort(Me.components)
        Me.BtEnviarDados = New System.Windows.Forms.Button()
        Me.EstadoComunicacoes = New System.Windows.Forms.ProgressBar()
        Me.TBoxResultado = New System.Windows.Forms.TextBox()
        Me.LbOpEmCurso = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBoxNContador = New System.Windows.Forms.TextBox()
        Me.CboxPSerie = New System.Windows.Forms.ComboBox()
        Me.CBoxBaud = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SerialPort2
        '
        Me.SerialPort2.BaudRate = 4800
        Me.SerialPort2.DataBits = 7
        Me.SerialPort2.DtrEnable = True
        Me.SerialPort2.Parity = System.IO.Ports.Parity.Even
        Me.SerialPort2.PortName = "COM4"
        Me.SerialPort2.RtsEnable = True
        '
        'BtEnviarDados
        '
        Me.BtEnviarDados.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtEnviarDados.Enabled = False
        Me.BtEnviarDados.Location = New System.Drawing.Point(278, 546)
        Me.BtEnviarDados.Name = "BtEnviarDados"
        Me.BtEnviarDados.Size = New System.Drawing.Size(94, 26)
        Me.BtEnviarDados.TabIndex = 2
        Me.BtEnviarDados.Text = "Get Readout"
        Me.BtEnviarDados.UseVisualStyleBackColor = True
        '
        'EstadoComunicacoes
        '
        Me.EstadoComunicacoes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.EstadoComunicacoes, 3)
        Me.EstadoComunicacoes.Location = New System.Drawing.Point(174, 402)
        Me.EstadoComunicacoes.Name = "EstadoComunicacoes"
        Me.EstadoComunicacoes.Size = New System.Drawing.Size(250, 15)
        Me.EstadoComunicacoes.TabIndex = 3
        '
        'TBoxResultado
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TBoxResultado, 5)
        Me.TBoxResultado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBoxResultado.Location = New System.Drawing.Point(23, 3)
        Me.TBoxResultado.Multiline = True
        Me.TBoxResultado.Name = "TBoxResultado"
        Me.TBoxResultado.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TBoxResultado.Size = New System.Drawing.Size(604, 311)
        Me.TBoxResultado.TabIndex = 4
        '
        'LbOpEmCurso
        '
        Me.LbOpEmCurso.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.LbOpEmCurso, 3)
        Me.LbOpEmCurso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LbOpEmCurso.Location = New System.Drawing.Point(125, 420)
        Me.LbOpEmCurso.Name = "LbOpEmCurso"
        Me.LbOpEmCurso.Size = New System.Drawing.Size(349, 15)
        Me.LbOpEmCurso.TabIndex = 5
        Me.LbOpEmCurso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CheckBox1, 2)
        Me.CheckBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBox1.Location = New System.Drawing.Point(378, 332)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(249, 18)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "Automatic Readings"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 7
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TBoxResultado, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TBoxNContador, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.CboxPSerie, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CBoxBaud, 5, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 4, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBox1, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EstadoComunicacoes, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.BtEnviarDados, 3, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.LbOpEmCurso, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 1, 8)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(655, 575)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(23, 329)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Meter Number"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(23, 366)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 18)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Serial Port"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBoxNContador
        '
        Me.TBoxNContador.Location = New System.Drawing.Point(125, 332)
        Me.TBoxNContador.Name = "TBoxNContador"
        Me.TBoxNContador.Size = New System.Drawing.Size(147, 20)
        Me.TBoxNContador.TabIndex = 7
        '
        'CboxPSerie
        '
        Me.CboxPSerie.FormattingEnabled = True
        Me.CboxPSerie.Items.AddRange(New Object() {"4800", "9600", "19200"})
        Me.CboxPSerie.Location = New System.Drawing.Point(125, 369)
        Me.CboxPSerie.Name = "CboxPSerie"
        Me.CboxPSerie.Size = New System.Drawing.Size(121, 21)
        Me.CboxPSerie.TabIndex = 12
        '
        'CBoxBaud
        '
        Me.CBoxBaud.FormattingEnabled = True
        Me.CBoxBaud.Items.AddRange(New Object() {"4800", "9600", "19200"})
        Me.CBoxBaud.Location = New System.Drawing.Point(480, 369)
        Me.CBoxBaud.Name = "CBoxBaud"
        Me.CBoxBaud.Size = New System.Drawing.Size(121, 21)
        Me.CBoxBaud.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(378, 366)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Baud Rate"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RichTextBox1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.RichTextBox1, 5)
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(23, 450)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(604, 82)
        Me.RichTextBox1.TabIndex = 14
        Me.RichTextBox1.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(23, 435)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 12)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Log Com."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(655, 575)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(561, 609)
        Me.Name = "Form1"
        Me.Text = "SL7000-Real Time Data Acquisition"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SerialPort2 As System.IO.Ports.SerialPort
    Friend WithEvents BtEnviarDados As System.Windows.Forms.Button
    Friend WithEvents EstadoComunicacoes As System.Windows.Forms.ProgressBar
    Friend WithEvents TBoxResultado As System.Windows.Forms.TextBox
    Friend WithEvents LbOpEmCurso As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBoxNContador As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBoxBaud As System.Windows.Forms.ComboBox
    Friend WithEvents CboxPSerie As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
