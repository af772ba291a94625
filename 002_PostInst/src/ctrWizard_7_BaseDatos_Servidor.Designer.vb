<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrWizard_7_BaseDatos_Servidor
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
        Me.lblOK = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnRepetir = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.pb2 = New System.Windows.Forms.ProgressBar()
        Me.tInicio = New System.Windows.Forms.Timer(Me.components)
        Me.epErrores = New PostInst.Sytaza.Controles.Validacion.GestorErrores()
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblBienvenida
        '
        Me.lblBienvenida.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBienvenida.AutoSize = False
        Me.lblBienvenida.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblBienvenida.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblBienvenida.Location = New System.Drawing.Point(3, 10)
        Me.lblBienvenida.Name = "lblBienvenida"
        Me.lblBienvenida.Size = New System.Drawing.Size(486, 55)
        Me.lblBienvenida.Text = "Configuración de la base de datos."
        '
        'lblOK
        '
        Me.lblOK.Location = New System.Drawing.Point(32, 93)
        Me.lblOK.Name = "lblOK"
        Me.lblOK.Size = New System.Drawing.Size(343, 18)
        Me.lblOK.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOK.TabIndex = 12
        Me.lblOK.Values.Image = My.Resources.Resources.a_ok_16
        Me.lblOK.Values.Text = "La conexión con el servidor se ha realizado correctamente..."
        Me.lblOK.Visible = False
        '
        'btnRepetir
        '
        Me.btnRepetir.Location = New System.Drawing.Point(335, 343)
        Me.btnRepetir.Name = "btnRepetir"
        Me.btnRepetir.Size = New System.Drawing.Size(104, 25)
        Me.btnRepetir.TabIndex = 15
        Me.btnRepetir.Values.Text = "&Reintentar"
        Me.btnRepetir.Visible = False
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(18, 403)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(158, 19)
        Me.lblInfo.TabIndex = 14
        Me.lblInfo.Values.Text = "Realizando comprobaciones..."
        Me.lblInfo.Visible = False
        '
        'pb2
        '
        Me.pb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb2.Location = New System.Drawing.Point(18, 374)
        Me.pb2.Name = "pb2"
        Me.pb2.Size = New System.Drawing.Size(454, 23)
        Me.pb2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pb2.TabIndex = 13
        Me.pb2.Visible = False
        '
        'epErrores
        '
        Me.epErrores.Alineacion = System.Windows.Forms.ErrorIconAlignment.TopLeft
        Me.epErrores.ContainerControl = Me
        '
        'ctrWizard_7_BaseDatos_Servidor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnRepetir)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.pb2)
        Me.Controls.Add(Me.lblOK)
        Me.Controls.Add(Me.lblBienvenida)
        Me.Name = "ctrWizard_7_BaseDatos_Servidor"
        Me.Size = New System.Drawing.Size(489, 425)
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents epErrores As PostInst.Sytaza.Controles.Validacion.GestorErrores
    Friend WithEvents lblBienvenida As ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
    Friend WithEvents lblOK As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnRepetir As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents pb2 As System.Windows.Forms.ProgressBar
    Friend WithEvents tInicio As System.Windows.Forms.Timer
End Class
