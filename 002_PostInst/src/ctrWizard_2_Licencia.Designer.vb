<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrWizard_2_Licencia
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
        Me.visorLicencia = New System.Windows.Forms.WebBrowser()
        Me.chkAceptarLicencia = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'epErrores
        '
        Me.epErrores.Alineacion = System.Windows.Forms.ErrorIconAlignment.TopLeft
        Me.epErrores.ContainerControl = Me
        '
        'visorLicencia
        '
        Me.visorLicencia.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.visorLicencia.Location = New System.Drawing.Point(3, 0)
        Me.visorLicencia.MinimumSize = New System.Drawing.Size(20, 20)
        Me.visorLicencia.Name = "visorLicencia"
        Me.visorLicencia.Size = New System.Drawing.Size(483, 392)
        Me.visorLicencia.TabIndex = 1
        '
        'chkAceptarLicencia
        '
        Me.chkAceptarLicencia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAceptarLicencia.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.chkAceptarLicencia.Location = New System.Drawing.Point(3, 398)
        Me.chkAceptarLicencia.Name = "chkAceptarLicencia"
        Me.chkAceptarLicencia.Size = New System.Drawing.Size(271, 19)
        Me.chkAceptarLicencia.TabIndex = 2
        Me.chkAceptarLicencia.Text = "Acepto las condiciones establecidas en la licencia."
        Me.chkAceptarLicencia.Values.Text = "Acepto las condiciones establecidas en la licencia."
        '
        'ctrWizard_2_Licencia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.chkAceptarLicencia)
        Me.Controls.Add(Me.visorLicencia)
        Me.Name = "ctrWizard_2_Licencia"
        Me.Size = New System.Drawing.Size(489, 425)
        CType(Me.epErrores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents epErrores As PostInst.Sytaza.Controles.Validacion.GestorErrores
    Friend WithEvents visorLicencia As System.Windows.Forms.WebBrowser
    Friend WithEvents chkAceptarLicencia As ComponentFactory.Krypton.Toolkit.KryptonCheckBox

End Class
