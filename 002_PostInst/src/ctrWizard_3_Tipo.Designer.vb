<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrWizard_3_Tipo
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
        Me.epErrores = New PostInst.Sytaza.Controles.Validacion.GestorErrores()
        Me.lblBienvenida = New ComponentFactory.Krypton.Toolkit.KryptonWrapLabel()
        Me.radMonopuesto = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.radREDCliente = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.radREDServidor = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'epErrores
        '
        Me.epErrores.Alineacion = System.Windows.Forms.ErrorIconAlignment.TopLeft
        Me.epErrores.ContainerControl = Me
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
        Me.lblBienvenida.Size = New System.Drawing.Size(486, 33)
        Me.lblBienvenida.Text = "Escoja el tipo de instalación que desea realizar."
        '
        'radMonopuesto
        '
        Me.radMonopuesto.Checked = True
        Me.radMonopuesto.Location = New System.Drawing.Point(28, 46)
        Me.radMonopuesto.Name = "radMonopuesto"
        Me.radMonopuesto.Size = New System.Drawing.Size(166, 16)
        Me.radMonopuesto.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radMonopuesto.TabIndex = 1
        Me.radMonopuesto.Values.Text = "Instalación MONOPUESTO"
        '
        'radREDCliente
        '
        Me.radREDCliente.Location = New System.Drawing.Point(28, 108)
        Me.radREDCliente.Name = "radREDCliente"
        Me.radREDCliente.Size = New System.Drawing.Size(184, 16)
        Me.radREDCliente.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radREDCliente.TabIndex = 2
        Me.radREDCliente.Values.Text = "Instalación en RED (CLIENTE)"
        '
        'radREDServidor
        '
        Me.radREDServidor.Location = New System.Drawing.Point(28, 86)
        Me.radREDServidor.Name = "radREDServidor"
        Me.radREDServidor.Size = New System.Drawing.Size(195, 16)
        Me.radREDServidor.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radREDServidor.TabIndex = 4
        Me.radREDServidor.Values.Text = "Instalación en RED (SERVIDOR)"
        '
        'ctrWizard_3_Tipo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.radREDServidor)
        Me.Controls.Add(Me.radREDCliente)
        Me.Controls.Add(Me.radMonopuesto)
        Me.Controls.Add(Me.lblBienvenida)
        Me.Name = "ctrWizard_3_Tipo"
        Me.Size = New System.Drawing.Size(489, 425)
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents epErrores As PostInst.Sytaza.Controles.Validacion.GestorErrores
    Friend WithEvents lblBienvenida As ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
    Friend WithEvents radREDCliente As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents radMonopuesto As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents radREDServidor As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
End Class
