<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrComponentes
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
        Me.lbl4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl7 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.tblEtiquetas = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl8 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.tblEtiquetas.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl4
        '
        Me.lbl4.Location = New System.Drawing.Point(3, 128)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(81, 19)
        Me.lbl4.TabIndex = 8
        Me.lbl4.Values.Text = "Oracle MySQL"
        Me.lbl4.Visible = False
        '
        'lbl3
        '
        Me.lbl3.Location = New System.Drawing.Point(3, 78)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(108, 19)
        Me.lbl3.TabIndex = 7
        Me.lbl3.Values.Text = "SAP Crystal Reports"
        Me.lbl3.Visible = False
        '
        'lbl2
        '
        Me.lbl2.Location = New System.Drawing.Point(3, 53)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(160, 19)
        Me.lbl2.TabIndex = 6
        Me.lbl2.Values.Text = "Microsoft .NET Framework 4.0"
        Me.lbl2.Visible = False
        '
        'lbl1
        '
        Me.lbl1.Location = New System.Drawing.Point(3, 3)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(239, 19)
        Me.lbl1.TabIndex = 5
        Me.lbl1.Values.Text = "Microsoft Visual C++ Redistributable Package"
        Me.lbl1.Visible = False
        '
        'lbl5
        '
        Me.lbl5.Location = New System.Drawing.Point(3, 153)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(80, 19)
        Me.lbl5.TabIndex = 9
        Me.lbl5.Values.Text = "Base de datos"
        Me.lbl5.Visible = False
        '
        'lbl6
        '
        Me.lbl6.Location = New System.Drawing.Point(3, 178)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(113, 19)
        Me.lbl6.TabIndex = 10
        Me.lbl6.Values.Text = "{Nombre Aplicacion}"
        Me.lbl6.Visible = False
        '
        'lbl7
        '
        Me.lbl7.Location = New System.Drawing.Point(3, 28)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(163, 19)
        Me.lbl7.TabIndex = 11
        Me.lbl7.Values.Text = "Windows Imaging Component"
        Me.lbl7.Visible = False
        '
        'tblEtiquetas
        '
        Me.tblEtiquetas.ColumnCount = 1
        Me.tblEtiquetas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblEtiquetas.Controls.Add(Me.lbl1, 0, 0)
        Me.tblEtiquetas.Controls.Add(Me.lbl6, 0, 7)
        Me.tblEtiquetas.Controls.Add(Me.lbl7, 0, 1)
        Me.tblEtiquetas.Controls.Add(Me.lbl5, 0, 6)
        Me.tblEtiquetas.Controls.Add(Me.lbl2, 0, 2)
        Me.tblEtiquetas.Controls.Add(Me.lbl3, 0, 3)
        Me.tblEtiquetas.Controls.Add(Me.lbl4, 0, 5)
        Me.tblEtiquetas.Controls.Add(Me.lbl8, 0, 4)
        Me.tblEtiquetas.Location = New System.Drawing.Point(3, 3)
        Me.tblEtiquetas.Name = "tblEtiquetas"
        Me.tblEtiquetas.RowCount = 10
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEtiquetas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblEtiquetas.Size = New System.Drawing.Size(308, 221)
        Me.tblEtiquetas.TabIndex = 12
        '
        'lbl8
        '
        Me.lbl8.Location = New System.Drawing.Point(3, 103)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(207, 19)
        Me.lbl8.TabIndex = 12
        Me.lbl8.Values.Text = "Microsoft Access database engine 2010"
        '
        'ctrComponentes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tblEtiquetas)
        Me.Name = "ctrComponentes"
        Me.Size = New System.Drawing.Size(311, 227)
        Me.tblEtiquetas.ResumeLayout(False)
        Me.tblEtiquetas.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl7 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents tblEtiquetas As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl8 As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
