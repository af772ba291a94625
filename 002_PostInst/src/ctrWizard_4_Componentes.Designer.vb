<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrWizard_4_Componentes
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
        Me.lblBienvenida = New ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
        Me.tInicio = New System.Windows.Forms.Timer(Me.components)
        Me.CtrComponentes1 = New PostInst.ctrComponentes
        Me.epErrores = New PostInst.Sytaza.Controles.Validacion.GestorErrores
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
        Me.lblBienvenida.Size = New System.Drawing.Size(483, 22)
        Me.lblBienvenida.Text = "Comprobación de componentes instalados."
        '
        'tInicio
        '
        Me.tInicio.Interval = 1000
        '
        'CtrComponentes1
        '
        Me.CtrComponentes1.BackColor = System.Drawing.Color.Transparent
        Me.CtrComponentes1.Location = New System.Drawing.Point(20, 50)
        Me.CtrComponentes1.Name = "CtrComponentes1"
        Me.CtrComponentes1.Size = New System.Drawing.Size(311, 372)
        Me.CtrComponentes1.TabIndex = 1
        '
        'epErrores
        '
        Me.epErrores.Alineacion = System.Windows.Forms.ErrorIconAlignment.TopLeft
        Me.epErrores.ContainerControl = Me
        '
        'ctrWizard_4_Componentes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CtrComponentes1)
        Me.Controls.Add(Me.lblBienvenida)
        Me.Name = "ctrWizard_4_Componentes"
        Me.Size = New System.Drawing.Size(489, 425)
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents epErrores As Sytaza.Controles.Validacion.GestorErrores
    Friend WithEvents lblBienvenida As ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
    Friend WithEvents CtrComponentes1 As PostInst.ctrComponentes
    Friend WithEvents tInicio As System.Windows.Forms.Timer

End Class
