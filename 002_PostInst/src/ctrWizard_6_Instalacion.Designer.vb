<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrWizard_6_Instalacion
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
        Me.components = New System.ComponentModel.Container
        Me.lblBienvenida = New ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
        Me.lblInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.pb2 = New System.Windows.Forms.ProgressBar
        Me.pb1 = New System.Windows.Forms.ProgressBar
        Me.tInicio = New System.Windows.Forms.Timer(Me.components)
        Me.btnRepetir = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.CtrComponentes1 = New PostInst.ctrComponentes
        Me.epErrores = New PostInst.Sytaza.Controles.Validacion.GestorErrores
        Me.lblTotal = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblComponente = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblBienvenida
        '
        Me.lblBienvenida.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBienvenida.AutoSize = False
        Me.lblBienvenida.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblBienvenida.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblBienvenida.Location = New System.Drawing.Point(3, 10)
        Me.lblBienvenida.Name = "lblBienvenida"
        Me.lblBienvenida.Size = New System.Drawing.Size(483, 41)
        Me.lblBienvenida.Text = "Instalando componentes."
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(100, 403)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(172, 20)
        Me.lblInfo.TabIndex = 5
        Me.lblInfo.Values.Text = "Realizando comprobaciones..."
        '
        'pb2
        '
        Me.pb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb2.Location = New System.Drawing.Point(100, 374)
        Me.pb2.Name = "pb2"
        Me.pb2.Size = New System.Drawing.Size(373, 23)
        Me.pb2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pb2.TabIndex = 4
        '
        'pb1
        '
        Me.pb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb1.Location = New System.Drawing.Point(100, 345)
        Me.pb1.Name = "pb1"
        Me.pb1.Size = New System.Drawing.Size(373, 23)
        Me.pb1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pb1.TabIndex = 6
        '
        'tInicio
        '
        Me.tInicio.Interval = 1000
        '
        'btnRepetir
        '
        Me.btnRepetir.Location = New System.Drawing.Point(336, 314)
        Me.btnRepetir.Name = "btnRepetir"
        Me.btnRepetir.Size = New System.Drawing.Size(104, 25)
        Me.btnRepetir.TabIndex = 7
        Me.btnRepetir.Values.Text = "&Reintentar"
        Me.btnRepetir.Visible = False
        '
        'CtrComponentes1
        '
        Me.CtrComponentes1.BackColor = System.Drawing.Color.Transparent
        Me.CtrComponentes1.Location = New System.Drawing.Point(20, 50)
        Me.CtrComponentes1.Name = "CtrComponentes1"
        Me.CtrComponentes1.Size = New System.Drawing.Size(311, 289)
        Me.CtrComponentes1.TabIndex = 1
        '
        'epErrores
        '
        Me.epErrores.Alineacion = System.Windows.Forms.ErrorIconAlignment.TopLeft
        Me.epErrores.ContainerControl = Me
        '
        'lblTotal
        '
        Me.lblTotal.Location = New System.Drawing.Point(59, 345)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(38, 20)
        Me.lblTotal.TabIndex = 9
        Me.lblTotal.Values.Text = "Total"
        '
        'lblComponente
        '
        Me.lblComponente.Location = New System.Drawing.Point(19, 378)
        Me.lblComponente.Name = "lblComponente"
        Me.lblComponente.Size = New System.Drawing.Size(82, 20)
        Me.lblComponente.TabIndex = 10
        Me.lblComponente.Values.Text = "Componente"
        '
        'ctrWizard_6_Instalacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.lblComponente)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.btnRepetir)
        Me.Controls.Add(Me.pb1)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.pb2)
        Me.Controls.Add(Me.lblBienvenida)
        Me.Controls.Add(Me.CtrComponentes1)
        Me.Name = "ctrWizard_6_Instalacion"
        Me.Size = New System.Drawing.Size(489, 425)
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents epErrores As PostInst.Sytaza.Controles.Validacion.GestorErrores
    Friend WithEvents lblBienvenida As ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
    Friend WithEvents CtrComponentes1 As PostInst.ctrComponentes
    Friend WithEvents lblInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents pb2 As System.Windows.Forms.ProgressBar
    Friend WithEvents pb1 As System.Windows.Forms.ProgressBar
    Friend WithEvents tInicio As System.Windows.Forms.Timer
    Friend WithEvents btnRepetir As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblComponente As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTotal As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
