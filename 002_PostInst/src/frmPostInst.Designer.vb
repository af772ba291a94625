<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPostInst
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPostInst))
        Me.KryptonPanel = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.KryptonPanel1 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.grpCabecera = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblBienvenida = New ComponentFactory.Krypton.Toolkit.KryptonWrapLabel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.pAyuda = New System.Windows.Forms.Panel()
        Me.visorAyuda = New System.Windows.Forms.WebBrowser()
        Me.pCentro = New System.Windows.Forms.Panel()
        Me.btnAnterior = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSiguiente = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pControl = New System.Windows.Forms.Panel()
        Me.pEstado = New System.Windows.Forms.Panel()
        Me.lbl7 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl8 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonManager = New ComponentFactory.Krypton.Toolkit.KryptonManager(Me.components)
        CType(Me.KryptonPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel.SuspendLayout()
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel1.SuspendLayout()
        CType(Me.grpCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCabecera.Panel.SuspendLayout()
        Me.grpCabecera.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pAyuda.SuspendLayout()
        Me.pCentro.SuspendLayout()
        Me.pEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'KryptonPanel
        '
        Me.KryptonPanel.Controls.Add(Me.KryptonPanel1)
        Me.KryptonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel.Name = "KryptonPanel"
        Me.KryptonPanel.Size = New System.Drawing.Size(944, 568)
        Me.KryptonPanel.TabIndex = 0
        '
        'KryptonPanel1
        '
        Me.KryptonPanel1.Controls.Add(Me.grpCabecera)
        Me.KryptonPanel1.Controls.Add(Me.pAyuda)
        Me.KryptonPanel1.Controls.Add(Me.pCentro)
        Me.KryptonPanel1.Controls.Add(Me.pEstado)
        Me.KryptonPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel1.Name = "KryptonPanel1"
        Me.KryptonPanel1.Size = New System.Drawing.Size(944, 568)
        Me.KryptonPanel1.TabIndex = 1
        '
        'grpCabecera
        '
        Me.grpCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpCabecera.Location = New System.Drawing.Point(0, 0)
        Me.grpCabecera.Name = "grpCabecera"
        '
        'grpCabecera.Panel
        '
        Me.grpCabecera.Panel.Controls.Add(Me.lblBienvenida)
        Me.grpCabecera.Panel.Controls.Add(Me.picLogo)
        Me.grpCabecera.Size = New System.Drawing.Size(944, 94)
        Me.grpCabecera.TabIndex = 3
        '
        'lblBienvenida
        '
        Me.lblBienvenida.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblBienvenida.AutoSize = False
        Me.lblBienvenida.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBienvenida.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblBienvenida.Location = New System.Drawing.Point(6, 8)
        Me.lblBienvenida.Name = "lblBienvenida"
        Me.lblBienvenida.Size = New System.Drawing.Size(719, 80)
        Me.lblBienvenida.StateCommon.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBienvenida.Text = "Instalación de Qclinicas"
        Me.lblBienvenida.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.Image = My.Resources.Resources.a_Logo_80x80
        Me.picLogo.Location = New System.Drawing.Point(851, 5)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(80, 80)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLogo.TabIndex = 0
        Me.picLogo.TabStop = False
        '
        'pAyuda
        '
        Me.pAyuda.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pAyuda.BackColor = System.Drawing.Color.White
        Me.pAyuda.Controls.Add(Me.visorAyuda)
        Me.pAyuda.Location = New System.Drawing.Point(681, 100)
        Me.pAyuda.Name = "pAyuda"
        Me.pAyuda.Size = New System.Drawing.Size(260, 465)
        Me.pAyuda.TabIndex = 2
        '
        'visorAyuda
        '
        Me.visorAyuda.Dock = System.Windows.Forms.DockStyle.Fill
        Me.visorAyuda.Location = New System.Drawing.Point(0, 0)
        Me.visorAyuda.MinimumSize = New System.Drawing.Size(20, 20)
        Me.visorAyuda.Name = "visorAyuda"
        Me.visorAyuda.Size = New System.Drawing.Size(260, 465)
        Me.visorAyuda.TabIndex = 0
        '
        'pCentro
        '
        Me.pCentro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pCentro.BackColor = System.Drawing.Color.White
        Me.pCentro.Controls.Add(Me.btnAnterior)
        Me.pCentro.Controls.Add(Me.btnSiguiente)
        Me.pCentro.Controls.Add(Me.pControl)
        Me.pCentro.Location = New System.Drawing.Point(186, 100)
        Me.pCentro.Name = "pCentro"
        Me.pCentro.Size = New System.Drawing.Size(489, 465)
        Me.pCentro.TabIndex = 1
        '
        'btnAnterior
        '
        Me.btnAnterior.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAnterior.Location = New System.Drawing.Point(245, 431)
        Me.btnAnterior.Name = "btnAnterior"
        Me.btnAnterior.Size = New System.Drawing.Size(113, 25)
        Me.btnAnterior.TabIndex = 2
        Me.btnAnterior.Values.Text = "< &Anterior"
        '
        'btnSiguiente
        '
        Me.btnSiguiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSiguiente.Location = New System.Drawing.Point(364, 431)
        Me.btnSiguiente.Name = "btnSiguiente"
        Me.btnSiguiente.Size = New System.Drawing.Size(113, 25)
        Me.btnSiguiente.TabIndex = 1
        Me.btnSiguiente.Values.Text = "&Siguiente >"
        '
        'pControl
        '
        Me.pControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pControl.Location = New System.Drawing.Point(0, 0)
        Me.pControl.Name = "pControl"
        Me.pControl.Size = New System.Drawing.Size(264, 425)
        Me.pControl.TabIndex = 0
        '
        'pEstado
        '
        Me.pEstado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pEstado.BackColor = System.Drawing.Color.White
        Me.pEstado.Controls.Add(Me.lbl7)
        Me.pEstado.Controls.Add(Me.lbl3)
        Me.pEstado.Controls.Add(Me.lbl8)
        Me.pEstado.Controls.Add(Me.lbl2)
        Me.pEstado.Controls.Add(Me.lbl6)
        Me.pEstado.Controls.Add(Me.lbl5)
        Me.pEstado.Controls.Add(Me.lbl4)
        Me.pEstado.Controls.Add(Me.lbl1)
        Me.pEstado.Location = New System.Drawing.Point(3, 100)
        Me.pEstado.Name = "pEstado"
        Me.pEstado.Size = New System.Drawing.Size(177, 465)
        Me.pEstado.TabIndex = 0
        '
        'lbl7
        '
        Me.lbl7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl7.Location = New System.Drawing.Point(5, 301)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(148, 19)
        Me.lbl7.TabIndex = 14
        Me.lbl7.Values.Text = "7. Configurar base de datos"
        '
        'lbl3
        '
        Me.lbl3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl3.Location = New System.Drawing.Point(5, 109)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(100, 19)
        Me.lbl3.TabIndex = 13
        Me.lbl3.Values.Text = "3. Tipo instalación"
        '
        'lbl8
        '
        Me.lbl8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl8.Location = New System.Drawing.Point(4, 349)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(119, 19)
        Me.lbl8.TabIndex = 12
        Me.lbl8.Values.Text = "8. Finalizar instalación"
        '
        'lbl2
        '
        Me.lbl2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl2.Location = New System.Drawing.Point(4, 61)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(110, 19)
        Me.lbl2.TabIndex = 10
        Me.lbl2.Values.Text = "2. Licencia(s) de uso"
        '
        'lbl6
        '
        Me.lbl6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl6.Location = New System.Drawing.Point(5, 253)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(145, 19)
        Me.lbl6.TabIndex = 7
        Me.lbl6.Values.Text = "6. Instalando componentes"
        '
        'lbl5
        '
        Me.lbl5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl5.Location = New System.Drawing.Point(4, 205)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(159, 19)
        Me.lbl5.TabIndex = 6
        Me.lbl5.Values.Text = "5. Descargando componentes"
        '
        'lbl4
        '
        Me.lbl4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl4.Location = New System.Drawing.Point(4, 157)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(147, 19)
        Me.lbl4.TabIndex = 1
        Me.lbl4.Values.Text = "4. Componentes necesarios"
        '
        'lbl1
        '
        Me.lbl1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl1.Location = New System.Drawing.Point(4, 13)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(76, 19)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Values.Text = "1. Bienvenida"
        '
        'KryptonManager
        '
        Me.KryptonManager.GlobalStrings.Abort = "Abortar"
        Me.KryptonManager.GlobalStrings.Cancel = "Cancelar"
        Me.KryptonManager.GlobalStrings.Close = "Cerrar"
        Me.KryptonManager.GlobalStrings.Ignore = "Ignorar"
        Me.KryptonManager.GlobalStrings.OK = "Aceptar"
        Me.KryptonManager.GlobalStrings.Retry = "Reintentar"
        Me.KryptonManager.GlobalStrings.Today = "Hoy"
        Me.KryptonManager.GlobalStrings.Yes = "Si"
        '
        'frmPostInst
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 568)
        Me.ControlBox = False
        Me.Controls.Add(Me.KryptonPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPostInst"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Instalación Qclinicas"
        CType(Me.KryptonPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel.ResumeLayout(False)
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel1.ResumeLayout(False)
        Me.grpCabecera.Panel.ResumeLayout(False)
        Me.grpCabecera.Panel.PerformLayout()
        CType(Me.grpCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCabecera.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pAyuda.ResumeLayout(False)
        Me.pCentro.ResumeLayout(False)
        Me.pEstado.ResumeLayout(False)
        Me.pEstado.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents KryptonPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents KryptonManager As ComponentFactory.Krypton.Toolkit.KryptonManager
    Friend WithEvents KryptonPanel1 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents grpCabecera As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblBienvenida As ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
    Friend WithEvents picLogo As Windows.Forms.PictureBox
    Friend WithEvents pAyuda As Windows.Forms.Panel
    Friend WithEvents visorAyuda As Windows.Forms.WebBrowser
    Friend WithEvents pCentro As Windows.Forms.Panel
    Friend WithEvents btnAnterior As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSiguiente As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents pControl As Windows.Forms.Panel
    Friend WithEvents pEstado As Windows.Forms.Panel
    Friend WithEvents lbl8 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl7 As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
