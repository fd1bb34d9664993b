Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports AuxiliarMireZo
Imports AuxiliarMireZo.clsAuxiliarMireZo

Public Class frmAcercaDeTools

    Friend VersionSW As String
    Friend ListaApps As List(Of clGestLic.Aplicacion)
    Friend ReiniciarSW As Boolean = False
    Friend ActualizarToolsIb As Boolean = False
    ''' <summary>
    ''' Declared without a type, so it is Object. When it is Nothing, the activation label shows
    ''' only its caption.
    ''' </summary>
    Friend FechaActivacion
    Friend VersionToolsSyvanix As String

    Dim numSerie As String
    Dim nomMaquina As String
    Dim PathAplicacion As String

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim clsAuxIb As AuxiliarMireZo.clsAuxiliarMireZo
        clsAuxIb = New clsAuxiliarMireZo

        clsAuxIb.Ayuda("")

        clsAuxIb = Nothing
    End Sub

#Region "Eventos load y buttons"

    Private Sub frmAcercaDe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim values As IList(Of String)
        Dim strTraza As String

        'Obtener el idioma
        SeleccionarIdioma()

        Try
            ' Errors are ignored so that a missing resource entry does not stop the form loading.
            resources.ApplyResources(Me, "$this")
        Catch ex As Exception

        End Try

        btnActualizarLista.Text = resources.GetString("btnActualizarLista")
        btnActivar.Text = resources.GetString("btnActivar")
        btnActualizarTodas.Text = resources.GetString("btnActualizarTodas")
        cbTraza.Text = resources.GetString("cbTraza")
        colAplicacion.HeaderText = resources.GetString("colAplicacion")
        colEstado.HeaderText = resources.GetString("colEstado")
        colFechaFinal.HeaderText = resources.GetString("colFechaFinal")
        colFechaFinalMtto.HeaderText = resources.GetString("colFechaFinalMtto")
        colVersionLocal.HeaderText = resources.GetString("colVersionLocal")
        colVersionActual.HeaderText = resources.GetString("colVersionActual")
        colActualizar.HeaderText = resources.GetString("colActualizar")
        btnAceptar.Text = resources.GetString("btnAceptar")
        lbFechaActivacion.Text = resources.GetString("lbFechaActivacion")
        lbNumSerie.Text = resources.GetString("lbNumSerie")
        lbAplicLicenciadas.Text = resources.GetString("lbAplicLicenciadas")
        lbTelefonoSyvanix.Text = resources.GetString("lbTelefonoSyvanix")
        lbEmailSoporte.Text = resources.GetString("lbEmailSoporte")
        lbAplicacion.Text = resources.GetString("lbAplicacion")

        'Obtener el path de la aplicación
        PathAplicacion = DamePathAplicacion()

        'Obtener la versión de SW que hay instalada para mostrarla
        VersionSW = ""
        VersionToolsSyvanix = ""

        'Leer los argumentos
        values = My.Application.CommandLineArgs
        ' First argument is the SolidWorks version, second the CybeTro version. Either may be
        ' absent, leaving an empty string.
        If values.Count >= 1 Then
            VersionSW = values.Item(0)
        End If
        If values.Count >= 2 Then
            VersionToolsSyvanix = values.Item(1)
        End If

        lbTools.Text = "CybeTro " & VersionToolsSyvanix

        'Traza
        EscribirLog(Environment.GetEnvironmentVariable("Temp") & "\CybeTro.log", "Se crea formulario AcercaDe")

        ' A missing value or anything other than "1" leaves tracing off. Setting Checked to True
        ' raises CheckedChanged, which writes "1" back to HKLM. If that write fails, its message
        ' appears during load.
        LeeValorREG_HKLM("SOFTWARE\SYVANIX\CybeTro", "EscribirTraza", strTraza)
        If strTraza = "1" Then
            cbTraza.Checked = True
        Else
            cbTraza.Checked = False
        End If


        ' The link spans the whole text and carries that text as its data, used as the mail
        ' address on click. It must follow the assignment of the text from resources.
        lbEmailSoporte.Links.Add(0, lbEmailSoporte.Text.Length, lbEmailSoporte.Text)

        If VersionSW.Length > 0 Then
            ' The value before the first dot plus 1992 gives the year: "25.1" gives 25 + 1992 =
            ' 2017 and SP "1", shown as "SolidWorks 2017 SP 1". The argument must contain a dot
            ' with a number before it, or this line throws.
            Dim CodAnyo As Integer = CInt(VersionSW.Substring(0, VersionSW.IndexOf(".")) + 1992)
            Dim versSP As String = VersionSW.Substring(VersionSW.IndexOf(".") + 1)
            lbSW.Text = "SolidWorks " & CodAnyo & " SP " & versSP
        Else
            lbSW.Text = "SolidWorks"
        End If

        numSerie = DameNumeroSerieSW()
        nomMaquina = My.Computer.Name

        lbNumSerie.Text = resources.GetString("strNumeroSerie") & " " & numSerie

        ' Must run after the trace checkbox is set, because the loader copies its state into
        ' Trazar.
        CargarListaAplicacionesEnGrid()

        If FechaActivacion IsNot Nothing Then
            lbFechaActivacion.Text = resources.GetString("strFechaActivacion") & " " & FechaActivacion.ToString
        Else
            lbFechaActivacion.Text = resources.GetString("strFechaActivacion")
        End If

        'Quitar la selección por defecto del datagrid
        dgvAplics.ClearSelection()
    End Sub

    Private Sub CargarListaAplicacionesEnGrid()
        Dim clsGestLic As clGestLic.clsGestLic
        clsGestLic = New clGestLic.clsGestLic
        clsGestLic.Trazar = cbTraza.Checked
        ' The rows are rebuilt from scratch on every call, so edits made to cells by the update
        ' handlers do not survive a reload.
        dgvAplics.Rows.Clear()

        'Cargar lista aplicaciones local
        DameListaAplicacionesLocal(ListaApps)

        'Cargar las aplicaciones
        If ListaApps IsNot Nothing Then
            For i = 0 To ListaApps.Count - 1
                Dim NomeApp As String = ListaApps(i).NombreAplicacion
                Dim ExtApp As String = ListaApps(i).Extension
                Dim VersApp As String = ListaApps(i).VersionAplicacion
                Dim TipoApp As String = ListaApps(i).Tipo
                Dim VersionApp As String = ""
                Dim FechaAct As String = ""
                Dim FechaMtto As String = ""

                ' Entries of type "0" are never added to the grid, so they are never activated or
                ' updated here.
                If TipoApp <> "0" Then
                    ' PathAplicacion must end with a separator. For "App" with extension "Ext"
                    ' this reads <PathAplicacion>App\App.Ext.
                    VersionApp = clsGestLic.DameVersionFichero(PathAplicacion & NomeApp & "\" & NomeApp & "." & ExtApp)

                    Dim xmllicApp As String = PathAplicacion & NomeApp & "\" & NomeApp & "-Lic.xml"
                    ' Errors are ignored. Both dates then stay empty, and the row is shown red
                    ' below.
                    Try
                        clsGestLic.InformacionLicenciaSW(xmllicApp, numSerie, nomMaquina, NomeApp, FechaAct, FechaMtto)
                    Catch ex As Exception

                    End Try

                    ' Column order is fixed and used by index everywhere: 0 name, 1 status, 2
                    ' expiry, 3 maintenance, 4 local version, 5 server version, 6 update. The
                    ' update text is left blank when the versions match (case-insensitive) or no
                    ' server version is known.
                    dgvAplics.Rows.Add(NomeApp, "", FechaAct, FechaMtto, VersionApp, VersApp, IIf(StrComp(VersionApp, VersApp, vbTextCompare) = 0 Or VersApp.Length = 0, "", resources.GetString("strColumnaActualizar")))

                    'Si la fecha actual es mayor que la fecha de caducidad, Fondo de la celda ROJO
                    'Si la fecha actual es mayor que la fecha de mantenimiento, Fondo de la celda AMARILLO
                    'Si la fecha de mantenimiento y la fecha de caducidad son mayores que la fecha actual, Fondo de la celda VERDE
                    Dim nwCell As DataGridViewCell = dgvAplics.Rows(dgvAplics.Rows.Count - 1).Cells(1)
                    Dim fechaact_ As Date
                    Dim fechamtto_ As Date
                    ' An expiry date that is missing or not exactly dd/MM/yyyy counts as expired.
                    ' This includes the empty string left when reading the licence failed. Expiry
                    ' is tested first, so an expired licence is red whatever its maintenance date.
                    If Not Date.TryParseExact(FechaAct, "dd/MM/yyyy", CultureInfo.CurrentCulture, DateTimeStyles.None, fechaact_) OrElse fechaact_ < Date.Now Then
                        nwCell.Style.BackColor = Color.Red
                    ElseIf Not Date.TryParseExact(FechaMtto, "dd/MM/yyyy", CultureInfo.CurrentCulture, DateTimeStyles.None, fechamtto_) OrElse fechamtto_ < Date.Now Then
                        nwCell.Style.BackColor = Color.FromArgb(255, 198, 0)
                    Else
                        ' The update handlers only proceed when this cell is exactly Color.Green.
                        ' Colour equality also compares the known-colour name, so an equal
                        ' FromArgb value would not match. Changing this colour means changing
                        ' those checks too.
                        nwCell.Style.BackColor = Color.Green
                    End If


                End If
            Next
        End If

        clsGestLic = Nothing

        'Quitar la selección por defecto del datagrid
        dgvAplics.ClearSelection()

    End Sub

    ''' <summary>
    ''' Cambia el estado de activación de las aplicaciones
    ''' Llama al Stream Gestor de Licencias para activar las aplicaciones
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnActivar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivar.Click
        Dim pathItemCaptura As String
        ' This local hides the field of the same name; both are filled from DameNumeroSerieSW().
        Dim numSerie As String
        Dim numOrdenador As String

        If NumeroProcesosSW() > 1 Then
            'SW tiene que estar cerrado para instalar las macros
            MessageBox.Show(resources.GetString("strMasDe1SolidWorks"), _
                            resources.GetString("strCybeTro"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If MessageBox.Show(resources.GetString("strDeseaActivar") & vbCrLf & resources.GetString("strConexionInternet"),
                           resources.GetString("strCybeTro"),
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

            'Recuperar los valores de la licencia, según el Producto, Número de Serie y Operación
            'Se buscará si esta licencia en el registro del Administrador
            '--- Obtenemos el path de la aplicación para buscar ahi los xmls
            pathItemCaptura = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

            'Informacion de la maquina
            numSerie = DameNumeroSerieSW()
            numOrdenador = My.Computer.Name

            ToolStripStatusLabel1.Text = resources.GetString("strActivandoAplicaciones")
            instancia.DoEvents()

            Dim clsGestLic As New clGestLic.clsGestLic
            clsGestLic.Trazar = cbTraza.Checked

            'Nombre
            Dim Nombre As String
            Dim Apellido1 As String
            Dim Apellido2 As String
            Dim Dni As String

            DameInformacionUsuario(Nombre, Apellido1, Apellido2, Dni)
            ' Returning False abandons the whole activation before any application is touched.
            If Not clsGestLic.DatosUsuario("CybeTro", True, True, numOrdenador, numSerie, Nombre, Apellido1, Apellido2, Dni) Then Exit Sub

            Dim InfUsuario As clsInformacionUsuario = Nothing
            Dim ok_activar As Boolean = True
            ' Only rows in the grid are activated, so entries of type "0" are never activated.
            For Each row As DataGridViewRow In dgvAplics.Rows
                Dim NomeApp As String = row.Cells(0).Value.ToString
                Dim pathApp As String = DamePathAplicacion() & NomeApp
                If clsGestLic.ActivarAplicacion(NomeApp, pathApp, numSerie, Nombre, Apellido1, Apellido2, Dni, numOrdenador) = False Then
                    ok_activar = False
                Else
                    ' The record is created on the first successful activation only. If none
                    ' succeed it stays Nothing, and Nothing is what gets serialized.
                    If InfUsuario Is Nothing Then
                        InfUsuario = New clsInformacionUsuario(Nombre, Apellido1, Apellido2, Dni)
                    End If
                End If

            Next

            'Serializar la informacion de usuario
            SerializarInformacionUsuario(InfUsuario, DamePathAplicacion() & "InformacionUsuario.xml")

            If Not ok_activar Then
                MessageBox.Show("No se ha podido activar alguna de las aplicaciones", "Activar Aplicaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            If ReiniciarSW Then
                MessageBox.Show("Debe de reiniciar SolidWorks para terminar de activar las aplicaciones", "Activar Aplicaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            clsGestLic = Nothing

            'Refrescar la lista de Aplicaciones activadas y las fechas en el datagrid
            CargarListaAplicacionesEnGrid()

            ToolStripStatusLabel1.Text = "Aplicaciones activadas"
            instancia.DoEvents()


        End If

    End Sub

    ''' <summary>
    ''' Actualmente buscamos e instalamos las macros del directorio de CybeTro
    ''' Comprueba la versión de las macros que tenemos del directorio de CybeTro para ver si tiene actualizaciones
    ''' Si hay actualizaciones, actualiza las macros
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnActualizarTools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActualizarTools.Click
        Dim clsGestLic As clGestLic.clsGestLic
        Dim VersionServidor As String
        Dim MsgError As String

        If NumeroProcesosSW() > 1 Then
            'SW tiene que estar cerrado para instalar las macros
            MessageBox.Show(resources.GetString("strMasDe1SolidWorks"), _
                            resources.GetString("strCybeTro"), _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        If MessageBox.Show(resources.GetString("strDeseaActualizarTools") & vbCrLf & resources.GetString("strConexionInternetActualizar"),
                           resources.GetString("strCybeTro"),
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        clsGestLic = New clGestLic.clsGestLic
        clsGestLic.Trazar = cbTraza.Checked

        'Comprobar si hay actualizaciones de macros

        EscribirLog(Environment.GetEnvironmentVariable("Temp") & "\CybeTro.log", "Actualizando CybeTro")

        ToolStripStatusLabel1.Text = resources.GetString("strActualizandoComplemento")
        instancia.DoEvents()

        'MUY IMPORTANTE: AHORA SOLO ACTUALIZAMOS EL PROPIO CYBETRO
        clsGestLic.DameVersionServidor("CybeTro", VersionServidor)
        ' Any case-insensitive difference triggers the update, whether the server version is newer
        ' or not.
        If StrComp(VersionToolsSyvanix, VersionServidor, vbTextCompare) <> 0 Then
            EscribirLog(Environment.GetEnvironmentVariable("Temp") & "\CybeTro.log", "Actualizando complemento CybeTro")
            ToolStripStatusLabel1.Text = resources.GetString("strActualizandoComplemento")
            instancia.DoEvents()

            If clsGestLic.ActualizarAplicacion("CybeTro", DamePathAplicacion(), MsgError) Then
                ActualizarToolsIb = True
            Else
                MessageBox.Show(MsgError,
                                resources.GetString("strCybeTro"),
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End If


        clsGestLic = Nothing

        ToolStripStatusLabel1.Text = String.Format(resources.GetString("strActualizadaAplicacion"), "CybeTro")
        instancia.DoEvents()

        ' Once set, this flag stays True for the life of the form, so a later list refresh also
        ' shows the restart message and closes the window.
        If ActualizarToolsIb Then
            'Las macros instaladas son las nuevas y se necesita reiniciar SW para cargarlas
            MessageBox.Show(resources.GetString("strDebeReiniciar"),
                            resources.GetString("strCybeTro"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

            'Cerrar la ventana de Acerca De para que el update_acerca_de relance AcercaDe.exe y salga este update
            Me.Close()
        Else
            'Como no ha cerrado la ventana y no ha lanzado el acerca_de, actualizamos las aplicaciones comprobando la versión
            CargarListaAplicacionesEnGrid()
        End If

    End Sub

    ''' <summary>
    ''' Actualizamos la lista de aplicaciones del gestor de licencias
    ''' Chequeamos en el Stream Gestor de Licencias si hay una actualización de CybeTro Macros
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnActualizarListaAplics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActualizarLista.Click
        Dim clsGestLic As clGestLic.clsGestLic
        Dim ListaAppsServidor As List(Of clGestLic.Aplicacion)

        If NumeroProcesosSW() > 1 Then
            'SW tiene que estar cerrado para instalar las macros
            MessageBox.Show(resources.GetString("strMasDe1SolidWorks"), _
                            resources.GetString("strCybeTro"),
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If MessageBox.Show(resources.GetString("strDeseaActualizarLista") & vbCrLf & resources.GetString("strConexionInternetActualizar"),
                           resources.GetString("strCybeTro"),
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        clsGestLic = New clGestLic.clsGestLic
        clsGestLic.Trazar = cbTraza.Checked

        EscribirLog(Environment.GetEnvironmentVariable("Temp") & "\CybeTro.log", "Actualizando lista aplicaciones")

        ToolStripStatusLabel1.Text = resources.GetString("strActualizandoListaAplicaciones")
        instancia.DoEvents()

        '1- Actualizar la lista de aplicaciones
        If clsGestLic.DameListaAplicaciones(ListaAppsServidor) Then
            'Quitar los que no son del producto SW
            ListaAppsServidor.RemoveAll(Function(x) Not x.Producto.Equals("SW", StringComparison.CurrentCultureIgnoreCase))
            'Quitar los que no tiene ningun tipo de licencia
            ListaAppsServidor.RemoveAll(Function(x) x.UsoAsm = 0 And x.UsoDrw = 0 And x.UsoNone = 0 And x.UsoPart = 0)
            'Ordenar la lista
            ListaAppsServidor.Sort()
            'Serializar la lista de aplicaciones obtenida
            If SerializarListaAplicaciones(ListaAppsServidor, DamePathAplicacion() & "ListaAplicaciones.xml") Then
            Else
                ' The grid is not reloaded when the new list cannot be written.
                MessageBox.Show(resources.GetString("strNoPodidoSerializar"),
                                resources.GetString("strCybeTro"),
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            MessageBox.Show(resources.GetString("strNoPodidoObtener"),
                            resources.GetString("strCybeTro"),
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        clsGestLic = Nothing

        ToolStripStatusLabel1.Text = resources.GetString("strListaAplicacionesActualizada")
        instancia.DoEvents()

        ' True only if an CybeTro update succeeded earlier while this window was open.
        If ActualizarToolsIb Then
            'Las macros instaladas son las nuevas y se necesita reiniciar SW para cargarlas
            MessageBox.Show(resources.GetString("strDebeReiniciar"),
                            resources.GetString("strCybeTro"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

            'Cerrar la ventana de Acerca De para que el update_acerca_de relance AcercaDe.exe y salga este update
            Me.Close()
        Else
            'Como no ha cerrado la ventana y no ha lanzado el acerca_de, actualizamos las aplicaciones comprobando la versión
            CargarListaAplicacionesEnGrid()
        End If

    End Sub

    ''' <summary>
    ''' Actualizamos todas las aplicaciones
    ''' Comparamos la versión local con la versión del servidor para saber si hay alguna aplicación que se necesite actualizar
    ''' Si la versión local y la del servidor son distintas, cargamos la nueva versión (vía Stream)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnActualizarAplicaciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActualizarTodas.Click
        Dim clsGestLic As clGestLic.clsGestLic
        Dim nomArchivo As String
        Dim paths As String = DamePathAplicacion()

        If MessageBox.Show(resources.GetString("strDeseaActualizarAplicaciones") & vbCrLf & resources.GetString("strConexionInternetActualizar"),
                           resources.GetString("strCybeTro"),
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

            EscribirLog(Environment.GetEnvironmentVariable("Temp") & "\CybeTro.log", "Actualizar Aplicaciones")

            Dim miPath As String
            Dim msgError As String
            Dim VersionServidor As String

            miPath = DamePathAplicacion()

            'Inicializamos la barra de progreso
            ToolStripProgressBar1.Minimum = 0
            ' One step per grid row. The bar advances for every row, whether it was updated,
            ' skipped or failed.
            ToolStripProgressBar1.Maximum = dgvAplics.Rows.Count
            ToolStripProgressBar1.Value = 0

            clsGestLic = New clGestLic.clsGestLic
            clsGestLic.Trazar = cbTraza.Checked

            'Recorremos todas las aplicaciones para actualizar aquellas cuya versión difiere
            For Each row As DataGridViewRow In dgvAplics.Rows
                'Informar el usuario de la aplicacion que esta instalando
                ToolStripStatusLabel1.Text = String.Format(resources.GetString("strActualizandoAplicacion"), row.Cells(0).Value.ToString)
                instancia.DoEvents()

                ' Rows whose local and server versions already match (case-insensitive) are passed
                ' over.
                If StrComp(row.Cells(4).Value.ToString, row.Cells(5).Value.ToString, vbTextCompare) <> 0 Then
                    ' The green status colour is the only licence state the grid keeps. Rows with
                    ' an expired licence or expired maintenance are skipped silently.
                    If row.Cells(1).Style.BackColor = Color.Green Then
                        nomArchivo = paths & row.Cells(0).Value.ToString

                        'Ejecuta el stream Gestor Licencias que descarga la versión de la aplicación y la copia
                        If clsGestLic.ActualizarAplicacion(row.Cells(0).Value.ToString, nomArchivo, msgError) Then
                            'Recuperar la versión del servidor: Si difieren las versiones algo ha fallado
                            clsGestLic.DameVersionServidor(row.Cells(0).Value.ToString, VersionServidor)
                            ' The local version cell takes the version the server reports, not one
                            ' read back from the file. The full grid reload after the loop
                            ' replaces it with the file version.
                            row.Cells(4).Value = VersionServidor
                            If StrComp(row.Cells(4).Value.ToString, row.Cells(5).Value.ToString, vbTextCompare) = 0 Then
                                'Quitar el aviso de actualización de la aplicación, si realmente ya la ha actualizado
                                row.Cells(6).Value = ""
                            End If
                            'Quitar la selección por defecto del datagrid
                            dgvAplics.ClearSelection()
                        Else
                            MessageBox.Show(msgError,
                                            resources.GetString("strCybeTro"),
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Exclamation)
                        End If
                    End If
                Else
                    'La aplicación ya esta en la última versión
                End If

                ToolStripProgressBar1.Value += 1
                instancia.DoEvents()
            Next

            clsGestLic = Nothing

            CargarListaAplicacionesEnGrid()
        End If

        ToolStripStatusLabel1.Text = resources.GetString("strAplicacionesActualizadas")
        instancia.DoEvents()

    End Sub


    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Me.Dispose()
    End Sub
#End Region

#Region "Eventos DataGRid"

    ''' <summary>
    ''' Actualizamos la aplicación seleccionada
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvAplics_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAplics.CellClick
        'Columna Actualizar
        If e.ColumnIndex = 6 And e.RowIndex >= 0 Then
            'Obtener la nueva versión
            'Obtener el path de las aplicaciones
            If StrComp(dgvAplics.Rows(e.RowIndex).Cells(4).Value.ToString, dgvAplics.Rows(e.RowIndex).Cells(5).Value.ToString, vbTextCompare) <> 0 Then
                ' Same rule as the batch update: only rows with a valid licence and valid
                ' maintenance may be updated.
                If dgvAplics.Rows(e.RowIndex).Cells(1).Style.BackColor = Color.Green Then
                    Dim VersionServidor As String = ""
                    Dim clsGestLic As clGestLic.clsGestLic
                    clsGestLic = New clGestLic.clsGestLic
                    clsGestLic.Trazar = cbTraza.Checked

                    Dim pathItemCaptura As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
                    Dim nomArchivo As String = pathItemCaptura & "\" & dgvAplics.Rows(e.RowIndex).Cells(0).Value.ToString

                    'Ejecuta el stream Gestor Licencias que descarga la versión de la aplicación y la copia
                    Dim msgError As String
                    If clsGestLic.ActualizarAplicacion(dgvAplics.Rows(e.RowIndex).Cells(0).Value.ToString, nomArchivo, msgError) Then
                        'Recuperar la versión del servidor: Si difieren las versiones algo ha fallado
                        clsGestLic.DameVersionServidor(dgvAplics.Rows(e.RowIndex).Cells(0).Value.ToString, VersionServidor)
                        dgvAplics.Rows(e.RowIndex).Cells(4).Value = VersionServidor
                        ' e.ColumnIndex is 6 here, the update column.
                        If StrComp(dgvAplics.Rows(e.RowIndex).Cells(4).Value.ToString, dgvAplics.Rows(e.RowIndex).Cells(5).Value.ToString, vbTextCompare) = 0 Then
                            'Quitar el aviso de actualización de la aplicación, si realmente ya la ha actualizado
                            dgvAplics.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                        End If

                        'Quitar la selección por defecto del datagrid
                        dgvAplics.ClearSelection()

                        Call MessageBox.Show(String.Format(resources.GetString("strActualizadaAplicacion"), dgvAplics.Rows(e.RowIndex).Cells(0).Value.ToString),
                                        resources.GetString("strCybeTro"),
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(msgError,
                                        resources.GetString("strCybeTro"),
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Exclamation)
                    End If
                    clsGestLic = Nothing
                Else
                    'Debe de estar activada para poder actualizarla
                    MessageBox.Show(String.Format(resources.GetString("strDebeActivar"), dgvAplics.Rows(e.RowIndex).Cells(0).Value.ToString),
                                    resources.GetString("strCybeTro"),
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                End If
            Else
                Call MessageBox.Show(String.Format(resources.GetString("strAplicacionYaActualizada"), dgvAplics.Rows(e.RowIndex).Cells(0).Value.ToString),
                                     resources.GetString("strCybeTro"),
                                     MessageBoxButtons.OK,
                                     MessageBoxIcon.Information)
            End If
        End If
    End Sub
#End Region

    Private Sub lnEmailSoporte_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbEmailSoporte.LinkClicked
        Dim link As LinkLabel = CType(sender, LinkLabel)
        Dim data As LinkLabel.Link = link.Links(0)

        Try
            ' Failures are ignored, for example when no mail handler is registered.
            Process.Start("Mailto:" & data.LinkData.ToString)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' If the registry write fails, the checkbox keeps its new state while the stored value stays
    ''' as it was.
    ''' </summary>
    Private Sub cbTraza_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTraza.CheckedChanged
        Try
            If cbTraza.Checked Then
                EscribeValorREG_HKLM("SOFTWARE\SYVANIX\CybeTro", "EscribirTraza", "1")
            Else
                EscribeValorREG_HKLM("SOFTWARE\SYVANIX\CybeTro", "EscribirTraza", "0")
            End If
        Catch ex As Exception
            MessageBox.Show(resources.GetString("strGuardarRegistro"),
                            resources.GetString("strCybeTro"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
