''' <summary>
''' Shows installation progress for eight components as labels in tblEtiquetas, each label tied to
''' one enmComponente value and styled with an icon, bold and strikeout. Each label also keeps a
''' Boolean state in its Tag. ConfigurarPosiciones, run on Load, hides every label and clears its
''' Tag. The public MarcarEtiqueta maps the component and mark enums to a label and an image and
''' passes them to the private overload, which applies the styling and forces a repaint.
''' ContarMarcados and GuardarMarcados read the Tags back, skipping labels not marked since the last
''' reset.
''' </summary>
Public Class ctrComponentes

    ''' <summary>
    ''' Values 1–8 map in order to lbl1–lbl8 in MarcarEtiqueta, GuardarMarcados and ContarMarcados.
    ''' </summary>
    Public Enum enmComponente As Integer
        VC = 1
        NETFramework40 = 2
        CrystarReports = 3
        MySQL = 4
        BaseDatos = 5
        Programa = 6
        WIC = 7
        Access = 8
    End Enum

    ''' <summary>
    ''' Icon per mark: Nada shows none, Flecha the right-arrow resource, V the ok icon and X the no
    ''' icon.
    ''' </summary>
    Public Enum enmEstado
        Nada = 0
        Flecha = 1
        V = 2
        X = 3
    End Enum

    ''' <summary>
    ''' A Tag of Nothing makes the counting methods skip the label until it is marked again. Every
    ''' control in tblEtiquetas must be a KryptonLabel, because the loop casts each one.
    ''' </summary>
    Public Sub ConfigurarPosiciones()
        For Each ctr As Global.ComponentFactory.Krypton.Toolkit.KryptonLabel In tblEtiquetas.Controls
            ctr.Visible = False
            ctr.Values.Image = Nothing
            ctr.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
            ctr.Tag = Nothing
        Next
    End Sub

    Private Sub MarcarEtiqueta(ByRef eEtiqueta As Global.ComponentFactory.Krypton.Toolkit.KryptonLabel, ByVal eMarca As Image, ByVal eNegrita As Boolean, ByVal eTachado As Boolean, ByVal eEstado As Boolean)
        If Not eMarca Is Nothing Then
            eEtiqueta.Values.Image = eMarca
        Else
            eEtiqueta.Values.Image = Nothing
        End If

        ' The style is set on every call, so re-marking a label without eNegrita removes earlier
        ' bold.
        If eNegrita Then eEtiqueta.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldControl Else _
            eEtiqueta.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl

        With eEtiqueta.StateCommon.ShortText
            If eTachado Then
                .Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Strikeout)
            Else
                .Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Regular)
            End If
        End With

        ' This Boolean is the value that GuardarMarcados and ContarMarcados compare against.
        eEtiqueta.Tag = eEstado

        eEtiqueta.Refresh()
        eEtiqueta.Parent.Refresh()

        ' Lets the repaint show while the caller keeps working synchronously on the UI thread.
        Application.DoEvents()
    End Sub

    Private Sub ctrComponentes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ConfigurarPosiciones()
        lbl6.Text = Sistema.Configuracion.modSistema._NOMBRE_APLICACION
    End Sub

    ''' <summary>
    ''' A component value outside 1–8 leaves etq Nothing, so nothing changes; a mark outside the
    ''' enum leaves the label with no image.
    ''' </summary>
    Public Sub MarcarEtiqueta(ByVal eEtiqueta As enmComponente, ByVal eMarca As enmEstado, ByVal eNegrita As Boolean, ByVal eTachado As Boolean, ByVal eEstado As Boolean)
        Dim etq As Global.ComponentFactory.Krypton.Toolkit.KryptonLabel = Nothing
        Dim img As Image = Nothing
        If eEtiqueta = enmComponente.VC Then
            etq = lbl1
        ElseIf eEtiqueta = enmComponente.NETFramework40 Then
            etq = lbl2
        ElseIf eEtiqueta = enmComponente.CrystarReports Then
            etq = lbl3
        ElseIf eEtiqueta = enmComponente.MySQL Then
            etq = lbl4
        ElseIf eEtiqueta = enmComponente.BaseDatos Then
            etq = lbl5
        ElseIf eEtiqueta = enmComponente.Programa Then
            etq = lbl6
        ElseIf eEtiqueta = enmComponente.WIC Then
            etq = lbl7
        ElseIf eEtiqueta = enmComponente.Access Then
            etq = lbl8
        End If
        If eMarca = enmEstado.Flecha Then
            img = My.Resources.a_flecha_derecha_22
        ElseIf eMarca = enmEstado.Nada Then
            img = Nothing
        ElseIf eMarca = enmEstado.V Then
            img = My.Resources.a_ok_16
        ElseIf eMarca = enmEstado.X Then
            img = My.Resources.a_no_16
        End If
        If Not etq Is Nothing Then MarcarEtiqueta(etq, img, eNegrita, eTachado, eEstado)
    End Sub

    ''' <summary>
    ''' Appends to the caller's list without clearing it, in enum order from VC to Access. For
    ''' example, with only lbl2 and lbl5 marked True, passing True adds NETFramework40 and then
    ''' BaseDatos.
    ''' </summary>
    Public Sub GuardarMarcados(ByVal eLista As List(Of enmComponente), ByVal eEstado As Boolean)
        ' VC
        If Not lbl1.Tag Is Nothing AndAlso lbl1.Tag = eEstado Then eLista.Add(enmComponente.VC)
        ' .NET Framework 4.0
        If Not lbl2.Tag Is Nothing AndAlso lbl2.Tag = eEstado Then eLista.Add(enmComponente.NETFramework40)
        ' CRYSTAL REPORTS
        If Not lbl3.Tag Is Nothing AndAlso lbl3.Tag = eEstado Then eLista.Add(enmComponente.CrystarReports)
        ' MYSQL
        If Not lbl4.Tag Is Nothing AndAlso lbl4.Tag = eEstado Then eLista.Add(enmComponente.MySQL)
        ' Base de datos
        If Not lbl5.Tag Is Nothing AndAlso lbl5.Tag = eEstado Then eLista.Add(enmComponente.BaseDatos)
        ' Programa
        If Not lbl6.Tag Is Nothing AndAlso lbl6.Tag = eEstado Then eLista.Add(enmComponente.Programa)
        ' WIC
        If Not lbl7.Tag Is Nothing AndAlso lbl7.Tag = eEstado Then eLista.Add(enmComponente.WIC)
        ' Access
        If Not lbl8.Tag Is Nothing AndAlso lbl8.Tag = eEstado Then eLista.Add(enmComponente.Access)

    End Sub

    ''' <summary>
    ''' Uses the same Tag test as GuardarMarcados. With lbl1 marked True, lbl4 marked False and the
    ''' rest unmarked, ContarMarcados(True) and ContarMarcados(False) both return 1.
    ''' </summary>
    Public Function ContarMarcados(ByVal eEstado As Boolean) As Integer
        Dim eCantidad As Integer = 0
        ' VC
        If Not lbl1.Tag Is Nothing AndAlso lbl1.Tag = eEstado Then eCantidad += 1
        ' .NET Framework 4.0
        If Not lbl2.Tag Is Nothing AndAlso lbl2.Tag = eEstado Then eCantidad += 1
        ' CRYSTAL REPORTS
        If Not lbl3.Tag Is Nothing AndAlso lbl3.Tag = eEstado Then eCantidad += 1
        ' MYSQL
        If Not lbl4.Tag Is Nothing AndAlso lbl4.Tag = eEstado Then eCantidad += 1
        ' Base de datos
        If Not lbl5.Tag Is Nothing AndAlso lbl5.Tag = eEstado Then eCantidad += 1
        ' Programa
        If Not lbl6.Tag Is Nothing AndAlso lbl6.Tag = eEstado Then eCantidad += 1
        ' WIC
        If Not lbl7.Tag Is Nothing AndAlso lbl7.Tag = eEstado Then eCantidad += 1
        ' Access
        If Not lbl8.Tag Is Nothing AndAlso lbl8.Tag = eEstado Then eCantidad += 1

        Return eCantidad
    End Function
End Class
