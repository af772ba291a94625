<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrWizard_5_Descarga
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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
        Me.lblBienvenida = New ComponentFactory.Krypton.Toolkit.KryptonWrapLabel()
        Me.tInicio = New System.Windows.Forms.Timer(Me.components)
        Me.pb2 = New System.Windows.Forms.ProgressBar()
        Me.lblInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.CtrComponentes1 = New PostInst.ctrComponentes()
        Me.epErrores = New PostInst.Sytaza.Controles.Validacion.GestorErrores()
        Me.btnRepetir = New ComponentFactory.Krypton.Toolkit.KryptonButton()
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
        Me.lblBienvenida.Text = "Descargando componentes."
        '
        'tInicio
        '
        Me.tInicio.Interval = 1000
        '
        'pb2
        '
        Me.pb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb2.Location = New System.Drawing.Point(20, 373)
        Me.pb2.Name = "pb2"
        Me.pb2.Size = New System.Drawing.Size(454, 23)
        Me.pb2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pb2.TabIndex = 1
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(20, 403)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(172, 20)
        Me.lblInfo.TabIndex = 3
        Me.lblInfo.Values.Text = "Realizando comprobaciones..."
        '
        'CtrComponentes1
        '
        Me.CtrComponentes1.BackColor = System.Drawing.Color.Transparent
        Me.CtrComponentes1.Location = New System.Drawing.Point(20, 50)
        Me.CtrComponentes1.Name = "CtrComponentes1"
        Me.CtrComponentes1.Size = New System.Drawing.Size(311, 317)
        Me.CtrComponentes1.TabIndex = 0
        '
        'epErrores
        '
        Me.epErrores.Alineacion = System.Windows.Forms.ErrorIconAlignment.TopLeft
        Me.epErrores.ContainerControl = Me
        '
        'btnRepetir
        '
        Me.btnRepetir.Location = New System.Drawing.Point(337, 342)
        Me.btnRepetir.Name = "btnRepetir"
        Me.btnRepetir.Size = New System.Drawing.Size(104, 25)
        Me.btnRepetir.TabIndex = 5
        Me.btnRepetir.Values.Text = "&Reintentar"
        Me.btnRepetir.Visible = False
        '
        'ctrWizard_5_Descarga
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnRepetir)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.pb2)
        Me.Controls.Add(Me.lblBienvenida)
        Me.Controls.Add(Me.CtrComponentes1)
        Me.Name = "ctrWizard_5_Descarga"
        Me.Size = New System.Drawing.Size(489, 425)
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents epErrores As PostInst.Sytaza.Controles.Validacion.GestorErrores
    Friend WithEvents CtrComponentes1 As PostInst.ctrComponentes
    Friend WithEvents lblBienvenida As ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
    Friend WithEvents tInicio As System.Windows.Forms.Timer
    Friend WithEvents pb2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnRepetir As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
