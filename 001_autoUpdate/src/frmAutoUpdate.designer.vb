<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoUpdate))
        Me.tInicio = New System.Windows.Forms.Timer(Me.components)
        Me.lblInformacion = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.barraCarga = New System.Windows.Forms.ProgressBar()
        Me.picReloj = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pInformacion = New System.Windows.Forms.Panel()
        Me.pBarra = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        CType(Me.picReloj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pInformacion.SuspendLayout()
        Me.pBarra.SuspendLayout()
        Me.SuspendLayout()
        '
        'tInicio
        '
        Me.tInicio.Interval = 3000
        '
        'lblInformacion
        '
        Me.lblInformacion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInformacion.BackColor = System.Drawing.Color.Transparent
        Me.lblInformacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformacion.Location = New System.Drawing.Point(90, 89)
        Me.lblInformacion.Name = "lblInformacion"
        Me.lblInformacion.Size = New System.Drawing.Size(324, 69)
        Me.lblInformacion.TabIndex = 57
        Me.lblInformacion.Text = "-"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(50, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(362, 47)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Se está instalando una actualización del programa y/o actualizando la base de dat" & _
            "os. Espere un momento."
        '
        'barraCarga
        '
        Me.barraCarga.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.barraCarga.Location = New System.Drawing.Point(15, 167)
        Me.barraCarga.Name = "barraCarga"
        Me.barraCarga.Size = New System.Drawing.Size(400, 22)
        Me.barraCarga.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.barraCarga.TabIndex = 55
        '
        'picReloj
        '
        Me.picReloj.BackColor = System.Drawing.Color.Transparent
        Me.picReloj.Image = Global.autoUpdate.My.Resources.Resources.a_loading_64
        Me.picReloj.Location = New System.Drawing.Point(15, 89)
        Me.picReloj.Name = "picReloj"
        Me.picReloj.Size = New System.Drawing.Size(69, 69)
        Me.picReloj.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picReloj.TabIndex = 54
        Me.picReloj.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.autoUpdate.My.Resources.Resources.img_Internet_32
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'pInformacion
        '
        Me.pInformacion.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.pInformacion.Controls.Add(Me.Label1)
        Me.pInformacion.Controls.Add(Me.PictureBox1)
        Me.pInformacion.ForeColor = System.Drawing.Color.White
        Me.pInformacion.Location = New System.Drawing.Point(3, 24)
        Me.pInformacion.Name = "pInformacion"
        Me.pInformacion.Size = New System.Drawing.Size(424, 59)
        Me.pInformacion.TabIndex = 52
        '
        'pBarra
        '
        Me.pBarra.BackColor = System.Drawing.Color.White
        Me.pBarra.BackgroundImage = Global.autoUpdate.My.Resources.Resources.img_BarraTitulo
        Me.pBarra.Controls.Add(Me.lblTitulo)
        Me.pBarra.Dock = System.Windows.Forms.DockStyle.Top
        Me.pBarra.Location = New System.Drawing.Point(0, 0)
        Me.pBarra.Name = "pBarra"
        Me.pBarra.Size = New System.Drawing.Size(430, 24)
        Me.pBarra.TabIndex = 58
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.Color.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(3, 6)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(92, 13)
        Me.lblTitulo.TabIndex = 3
        Me.lblTitulo.Text = "Actualizando..."
        '
        'frmAutoUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(430, 209)
        Me.Controls.Add(Me.pBarra)
        Me.Controls.Add(Me.lblInformacion)
        Me.Controls.Add(Me.barraCarga)
        Me.Controls.Add(Me.picReloj)
        Me.Controls.Add(Me.pInformacion)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAutoUpdate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AutoUpdate"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(229, Byte), Integer))
        CType(Me.picReloj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pInformacion.ResumeLayout(False)
        Me.pInformacion.PerformLayout()
        Me.pBarra.ResumeLayout(False)
        Me.pBarra.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tInicio As System.Windows.Forms.Timer
    Friend WithEvents lblInformacion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents barraCarga As System.Windows.Forms.ProgressBar
    Friend WithEvents picReloj As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pInformacion As System.Windows.Forms.Panel
    Friend WithEvents pBarra As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
End Class
