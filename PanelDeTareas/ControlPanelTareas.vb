' Windows Forms user control that hosts a WPF task panel and shows registration and support
' details around it. The host sets the write-only properties first, since the Load handler reads
' them once to build and configure the WPF control. Load fills the support labels and creates the
' WPF control, then passes it the software version and URLs taken from resources. It then chooses
' what the registration label and button show and sets the guest and maintenance flags. Any
' failure is written to CybeTro.log in the application path instead of being raised.
Imports AuxiliarMireZo

Public Class ControlPanelTareas
    Inherits System.Windows.Forms.UserControl

    Private miRegistrado As Boolean
    Private miFechaActivacion As Object
    Private miInformadoEmail As Boolean
    Private miEmail As String
    Private miInvitado As Boolean
    Private miMantenimientoEnVigor As Boolean
    Private miVersionSW As String
    Private miNumSerieSW As String
    Private miVersionToolsSyvanix As String
    Private miControlWPF As PanelTareasWPF.WPFcontrol


    ''' <summary>
    ''' Apart from VersionSW and VersionToolsSyvanix, which the About button also reads at click
    ''' time, these values are only read in the Load handler, so setting them after Load changes
    ''' nothing on screen.
    ''' </summary>
    Public WriteOnly Property Registrado As Boolean
        Set(value As Boolean)
            miRegistrado = value
        End Set
    End Property
    Public WriteOnly Property FechaActivacion As Object
        Set(value As Object)
            miFechaActivacion = value
        End Set
    End Property

    Public WriteOnly Property InformadoEmail As Boolean
        Set(value As Boolean)
            miInformadoEmail = value
        End Set
    End Property
    Public WriteOnly Property Email As String
        Set(value As String)
            miEmail = value
        End Set
    End Property
    Public WriteOnly Property Invitado As Boolean
        Set(value As Boolean)
            miInvitado = value
        End Set
    End Property

    Public WriteOnly Property MantenimientoEnVigor As Boolean
        Set(value As Boolean)
            miMantenimientoEnVigor = value
        End Set
    End Property
    Public WriteOnly Property VersionSW As String
        Set(value As String)
            miVersionSW = value
        End Set
    End Property
    Public WriteOnly Property NumSerieSW As String
        Set(value As String)
            miNumSerieSW = value
        End Set
    End Property
    Public WriteOnly Property VersionToolsSyvanix As String
        Set(value As String)
            miVersionToolsSyvanix = value
        End Set
    End Property

    Private Sub PanelTareas_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim dateAct As Date

        clsAuxiliarMireZo.SeleccionarIdioma()
        lbTelefonoSoporte.Text = resources.GetString("lbTelefonoSoporte.Text")
        lbEmailSoporte.Text = resources.GetString("lbEmailSoporte.Text")

        Try
            miControlWPF = New PanelTareasWPF.WPFcontrol

            miControlWPF.VersionSW = miVersionSW

            miControlWPF.UrlNoticias = resources.GetString("lbUrlNoticias.Text")
            miControlWPF.UrlPortal = resources.GetString("lbUrlPortal.Text")
            miControlWPF.PortalClientes = resources.GetString("lbPortalClientes.Text")
        Catch ex As Exception
            EscribirLog(DamePathAplicacion() + "CybeTro.log", "Error al crear un nuevo panel de tareas WPF (" & ex.Message & ")")
            ' When creation fails, the handler stops here, so the registration label keeps its
            ' designer state and ElementHost1 gets no child.
            Exit Sub
        End Try

        Try
            If miRegistrado = False Then
                miControlWPF.Registrado = False

                ' If there is no activation date, or its year is before 2000, the control treats
                ' it as having no trial period and hides both the countdown label and the register
                ' button.
                If miFechaActivacion Is Nothing OrElse miFechaActivacion.Year < 2000 Then
                    lbRegistro.Visible = False
                    btnRegistrar.Visible = False
                Else
                    dateAct = CDate(miFechaActivacion)
                    ' The trial runs one calendar month from activation. For example, activation
                    ' on 10 March gives a deadline of 10 April, and at noon on 1 April the span is
                    ' 8.5 days, which Days truncates to 8. After the deadline the label shows a
                    ' negative count.
                    dateAct = dateAct.AddMonths(1)

                    Dim monthspan As System.TimeSpan = dateAct.Subtract(Now)
                    Dim dias As Integer = monthspan.Days

                    lbRegistro.Text = "Quedan " & dias & " días"

                    ' Once the email has been given, the button is hidden but the remaining-days
                    ' text is still shown.
                    If miInformadoEmail Then
                        btnRegistrar.Visible = False
                    End If
                End If
            Else
                btnRegistrar.Visible = False
                miControlWPF.Registrado = True

                Dim Email As String
                Email = miEmail
                If Email Is Nothing OrElse Email.Length = 0 Then
                    lbRegistro.Text = ""
                Else
                    lbRegistro.Text = Email
                End If
            End If

            ' This right-aligns the label with the button's right edge. With a button at Left 100
            ' and Width 80 and a label 60 wide, the label's Left becomes 120, so both end at 180.
            lbRegistro.Left = btnRegistrar.Left + btnRegistrar.Width - lbRegistro.Width

            ' The defaults are for a full customer. A guest, or a user without current
            ' maintenance, gets both flags flipped together.
            miControlWPF.Invitado = False
            miControlWPF.MantenimientoEnVigor = True
            If miInvitado OrElse miMantenimientoEnVigor = False Then
                miControlWPF.Invitado = True
                miControlWPF.MantenimientoEnVigor = False
            End If

            ' The control is attached only after every setting is applied, so an exception above
            ' leaves the host empty.
            ElementHost1.Child = miControlWPF

        Catch ex As Exception
            EscribirLog(DamePathAplicacion() + "CybeTro.log", "Error al configurar el panel de tareas WPF (" & ex.Message & ")")
        End Try

    End Sub


    Private Function ObtenerDescripcion(Descripcion As String) As String
        Try
            Dim sDescripcion As String
            sDescripcion = Descripcion
            ' The first three characters are dropped and the text is cut at the first closing
            ' paragraph tag, so "<p>Hola</p>x" gives "Hola". Input shorter than three characters,
            ' or input with no closing tag, makes Substring throw, and the original text is
            ' returned unchanged.
            sDescripcion = sDescripcion.Substring(3)
            sDescripcion = sDescripcion.Substring(0, sDescripcion.IndexOf("</p>"))

            sDescripcion = sDescripcion.Replace(vbCrLf, "")

            Return sDescripcion

        Catch ex As Exception
            Return Descripcion
        End Try

    End Function


    Private Sub lnEmailSoporte_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbEmailSoporte.LinkClicked
        Dim CurrentLinkLabel As LinkLabel = CType(sender, LinkLabel)
        Dim myLink As LinkLabel.Link = CurrentLinkLabel.Links(0)

        Try
            ' The mail address comes from the label's resource text, and any failure to start a
            ' mail handler is ignored silently.
            System.Diagnostics.Process.Start("Mailto:" & Me.lbEmailSoporte.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRegistrar_Click(sender As Object, e As EventArgs) Handles btnRegistrar.Click

    End Sub

    Private Sub btnAcercaDe_Click(sender As Object, e As EventArgs) Handles btnAcercaDe.Click
        Dim AcercaDeUac, AcercaDeFree As Boolean


        Dim ObjAuxiliar As AuxiliarMireZo.clsAuxiliarMireZo
        Dim PathApp As String
        ' A new helper is created on each click and is given the application path and both version
        ' strings for the About display.
        ObjAuxiliar = New AuxiliarMireZo.clsAuxiliarMireZo

        PathApp = DamePathAplicacion()
        ObjAuxiliar.AcercaDe_UAC(PathApp, miVersionSW, miVersionToolsSyvanix, AcercaDeUac, AcercaDeFree)

        ObjAuxiliar = Nothing
    End Sub


End Class
