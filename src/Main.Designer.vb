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
        Me.btnIniciar = New System.Windows.Forms.Button()
        Me.cboCameras = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picCaptura = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnProcurar = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnHabilitarSeguranca = New System.Windows.Forms.Button()
        Me.btnProcurarImagem = New System.Windows.Forms.Button()
        Me.btnProcurarSom = New System.Windows.Forms.Button()
        Me.chkPegaImagem = New System.Windows.Forms.CheckBox()
        Me.chkTocarSom = New System.Windows.Forms.CheckBox()
        Me.btnSobre = New System.Windows.Forms.Button()
        Me.ofd1 = New System.Windows.Forms.OpenFileDialog()
        Me.fbd1 = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.picCaptura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnIniciar
        '
        Me.btnIniciar.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnIniciar.Location = New System.Drawing.Point(454, 18)
        Me.btnIniciar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnIniciar.Name = "btnIniciar"
        Me.btnIniciar.Size = New System.Drawing.Size(112, 35)
        Me.btnIniciar.TabIndex = 1
        Me.btnIniciar.Text = "Iniciar"
        Me.btnIniciar.UseVisualStyleBackColor = False
        '
        'cboCameras
        '
        Me.cboCameras.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCameras.FormattingEnabled = True
        Me.cboCameras.Location = New System.Drawing.Point(124, 22)
        Me.cboCameras.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cboCameras.Name = "cboCameras"
        Me.cboCameras.Size = New System.Drawing.Size(319, 28)
        Me.cboCameras.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Câmera(s) : "
        '
        'picCaptura
        '
        Me.picCaptura.BackColor = System.Drawing.SystemColors.ControlDark
        Me.picCaptura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picCaptura.Location = New System.Drawing.Point(18, 91)
        Me.picCaptura.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picCaptura.Name = "picCaptura"
        Me.picCaptura.Size = New System.Drawing.Size(478, 384)
        Me.picCaptura.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCaptura.TabIndex = 3
        Me.picCaptura.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 65)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Visualização"
        '
        'btnProcurar
        '
        Me.btnProcurar.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnProcurar.Location = New System.Drawing.Point(576, 18)
        Me.btnProcurar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnProcurar.Name = "btnProcurar"
        Me.btnProcurar.Size = New System.Drawing.Size(112, 35)
        Me.btnProcurar.TabIndex = 3
        Me.btnProcurar.Text = "Procurar"
        Me.btnProcurar.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.btnHabilitarSeguranca)
        Me.GroupBox1.Controls.Add(Me.btnProcurarImagem)
        Me.GroupBox1.Controls.Add(Me.btnProcurarSom)
        Me.GroupBox1.Controls.Add(Me.chkPegaImagem)
        Me.GroupBox1.Controls.Add(Me.chkTocarSom)
        Me.GroupBox1.Location = New System.Drawing.Point(504, 170)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(306, 191)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opções"
        '
        'btnHabilitarSeguranca
        '
        Me.btnHabilitarSeguranca.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnHabilitarSeguranca.Enabled = False
        Me.btnHabilitarSeguranca.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnHabilitarSeguranca.Location = New System.Drawing.Point(9, 132)
        Me.btnHabilitarSeguranca.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnHabilitarSeguranca.Name = "btnHabilitarSeguranca"
        Me.btnHabilitarSeguranca.Size = New System.Drawing.Size(288, 40)
        Me.btnHabilitarSeguranca.TabIndex = 12
        Me.btnHabilitarSeguranca.Text = "Habilitar Câmera "
        Me.btnHabilitarSeguranca.UseVisualStyleBackColor = False
        '
        'btnProcurarImagem
        '
        Me.btnProcurarImagem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnProcurarImagem.Location = New System.Drawing.Point(147, 68)
        Me.btnProcurarImagem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnProcurarImagem.Name = "btnProcurarImagem"
        Me.btnProcurarImagem.Size = New System.Drawing.Size(149, 35)
        Me.btnProcurarImagem.TabIndex = 8
        Me.btnProcurarImagem.Text = "Definir Pasta"
        Me.btnProcurarImagem.UseVisualStyleBackColor = False
        '
        'btnProcurarSom
        '
        Me.btnProcurarSom.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnProcurarSom.Location = New System.Drawing.Point(145, 23)
        Me.btnProcurarSom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnProcurarSom.Name = "btnProcurarSom"
        Me.btnProcurarSom.Size = New System.Drawing.Size(151, 35)
        Me.btnProcurarSom.TabIndex = 6
        Me.btnProcurarSom.Text = "Escolher Música"
        Me.btnProcurarSom.UseVisualStyleBackColor = False
        '
        'chkPegaImagem
        '
        Me.chkPegaImagem.AutoSize = True
        Me.chkPegaImagem.Location = New System.Drawing.Point(9, 74)
        Me.chkPegaImagem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkPegaImagem.Name = "chkPegaImagem"
        Me.chkPegaImagem.Size = New System.Drawing.Size(130, 24)
        Me.chkPegaImagem.TabIndex = 7
        Me.chkPegaImagem.Text = "Obter Imagem"
        Me.chkPegaImagem.UseVisualStyleBackColor = True
        '
        'chkTocarSom
        '
        Me.chkTocarSom.AutoSize = True
        Me.chkTocarSom.Checked = True
        Me.chkTocarSom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTocarSom.Location = New System.Drawing.Point(9, 29)
        Me.chkTocarSom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkTocarSom.Name = "chkTocarSom"
        Me.chkTocarSom.Size = New System.Drawing.Size(105, 24)
        Me.chkTocarSom.TabIndex = 5
        Me.chkTocarSom.Text = "Tocar Som"
        Me.chkTocarSom.UseVisualStyleBackColor = True
        '
        'btnSobre
        '
        Me.btnSobre.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSobre.Location = New System.Drawing.Point(698, 18)
        Me.btnSobre.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSobre.Name = "btnSobre"
        Me.btnSobre.Size = New System.Drawing.Size(112, 35)
        Me.btnSobre.TabIndex = 4
        Me.btnSobre.Text = "Sobre"
        Me.btnSobre.UseVisualStyleBackColor = False
        '
        'ofd1
        '
        Me.ofd1.Filter = "Wave file|*.wav"
        Me.ofd1.Title = "Select an Alert sound"
        '
        'fbd1
        '
        Me.fbd1.Description = "Selecione uma pasta para salvar as imagens"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(831, 508)
        Me.Controls.Add(Me.btnSobre)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnProcurar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.picCaptura)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboCameras)
        Me.Controls.Add(Me.btnIniciar)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Câmera de Segurança"
        CType(Me.picCaptura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnIniciar As System.Windows.Forms.Button
    Friend WithEvents cboCameras As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picCaptura As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnProcurar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSobre As System.Windows.Forms.Button
    Friend WithEvents chkPegaImagem As System.Windows.Forms.CheckBox
    Friend WithEvents chkTocarSom As System.Windows.Forms.CheckBox
    Friend WithEvents btnProcurarSom As System.Windows.Forms.Button
    Friend WithEvents btnHabilitarSeguranca As System.Windows.Forms.Button
    Friend WithEvents btnProcurarImagem As System.Windows.Forms.Button
    Friend WithEvents ofd1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fbd1 As System.Windows.Forms.FolderBrowserDialog

End Class
