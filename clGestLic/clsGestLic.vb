Imports System.IO
Imports System.IO.Compression
Imports System.Xml.Serialization
Imports VelneNo.ServRefArchivo
Imports VelneNo.ServRefModulos

''' <summary>
''' Gestor de licencias: habla con el servidor del fabricante a través de los clientes de VelneNo.
''' Los clientes se crean con su constructor por defecto, así que los puntos de conexión salen del
''' fichero de configuración del programa que se ejecuta.
''' </summary>
Public Class clsGestLic

    Private Const Caller As String = "CybeTro"

    ''' <summary>
    ''' When True, each server call appends a line to CybeTro.log in the temp folder.
    ''' </summary>
    Public Property Trazar As Boolean

    Private Sub Traza(ByVal Mensaje As String)
        If Not Trazar Then Exit Sub
        Try
            File.AppendAllText(Path.Combine(Path.GetTempPath(), "CybeTro.log"), Now.ToString() & " clsGestLic " & Mensaje & vbNewLine)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the thread's synchronization context for a server call and gives back the one it
    ''' had. Under Mono a call made on a window's thread may wait for a continuation posted back to
    ''' that same, blocked thread, until the call times out.
    ''' </summary>
    Private Shared Function SinContexto() As Threading.SynchronizationContext
        SinContexto = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
    End Function

    ''' <summary>
    ''' The file's version, or "" when the file is missing or has none.
    ''' </summary>
    Public Function DameVersionFichero(ByVal Fichero As String) As String
        If Not File.Exists(Fichero) Then Return ""
        Dim version As String = FileVersionInfo.GetVersionInfo(Fichero).FileVersion
        Return If(version, "")
    End Function

    Public Function DameListaAplicaciones(ByRef ListaApps As List(Of Aplicacion)) As Boolean
        Traza("GetFile ListaAplicaciones.xml")
        Dim contexto As Threading.SynchronizationContext = SinContexto()
        Try
            Dim cliente As New ServiceContractArchivoClient
            Using datos As Stream = cliente.GetFile(Caller, "ListaAplicaciones.xml")
                ListaApps = CType(New XmlSerializer(GetType(List(Of Aplicacion))).Deserialize(datos), List(Of Aplicacion))
            End Using
            cliente.Close()
            Return True
        Catch ex As Exception
            Traza("GetFile ListaAplicaciones.xml: " & ex.Message)
            Return False
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(contexto)
        End Try
    End Function

    Public Function DameVersionServidor(ByVal Aplicacion As String, ByRef Version As String) As Boolean
        Traza("dameUltimaVersion " & Aplicacion)
        Dim contexto As Threading.SynchronizationContext = SinContexto()
        Try
            Dim cliente As New ServiceContractModuloClient
            Version = cliente.dameUltimaVersion(New PonNombreApp1(New PonNombreApp With {.IDCaller = Caller, .NombreApp = Aplicacion})).dameUltimaVersionResult
            cliente.Close()
            Return True
        Catch ex As Exception
            Traza("dameUltimaVersion " & Aplicacion & ": " & ex.Message)
            Return False
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(contexto)
        End Try
    End Function

    ''' <summary>
    ''' Downloads the package "&lt;Aplicacion&gt;.zip" and unpacks it into Carpeta, overwriting.
    ''' </summary>
    Public Function ActualizarAplicacion(ByVal Aplicacion As String, ByVal Carpeta As String, ByRef MsgError As String) As Boolean
        Traza("GetFile " & Aplicacion & ".zip")
        Dim contexto As Threading.SynchronizationContext = SinContexto()
        Try
            Dim cliente As New ServiceContractArchivoClient
            Dim paquete As New MemoryStream
            Using datos As Stream = cliente.GetFile(Caller, Aplicacion & ".zip")
                datos.CopyTo(paquete)
            End Using
            cliente.Close()
            Using zip As New ZipArchive(paquete, ZipArchiveMode.Read)
                For Each entrada As ZipArchiveEntry In zip.Entries
                    Dim destino As String = Path.Combine(Carpeta, entrada.FullName)
                    Directory.CreateDirectory(Path.GetDirectoryName(destino))
                    If entrada.Name.Length > 0 Then entrada.ExtractToFile(destino, True)
                Next
            End Using
            Return True
        Catch ex As Exception
            MsgError = "No se ha podido actualizar la aplicación " & Aplicacion & " (" & ex.Message & ")"
            Traza(MsgError)
            Return False
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(contexto)
        End Try
    End Function

    ''' <summary>
    ''' Registers the application with the licence server. Only a granted registration writes
    ''' &lt;PathApp&gt;\&lt;Aplicacion&gt;-Lic.xml, with the dates the server gives for it.
    ''' </summary>
    Public Function ActivarAplicacion(ByVal Aplicacion As String, ByVal PathApp As String, ByVal NumSerie As String,
                                      ByVal Email As String, ByVal Contacto As String, ByVal Empresa As String, ByVal Pais As String,
                                      ByVal Maquina As String) As Boolean
        Traza("RegistrarAplicacion " & Aplicacion)
        Dim contexto As Threading.SynchronizationContext = SinContexto()
        Try
            Dim cliente As New ServiceContractModuloClient
            Dim registro As New PonDatoRegistro With {.IDCaller = Caller, .IDSerie = NumSerie, .IDMaquina = Maquina, .aplicacion = Aplicacion,
                                                      .Registro = String.Join(";", Email, Contacto, Empresa, Pais)}
            If Not cliente.RegistrarAplicacion(New PonDatoRegistro1(registro)).registradoResult Then
                cliente.Close()
                Return False
            End If
            Dim apps As DCAplicacion() = cliente.DameAplicaciones(New PonIDSerie1(New PonIDSerie With {.IDCaller = Caller, .IDSerie = NumSerie})).DameAplicacionesResult
            cliente.Close()
            Dim app As DCAplicacion = apps.FirstOrDefault(Function(a) String.Equals(a.IDAplicacion, Aplicacion, StringComparison.CurrentCultureIgnoreCase))
            If app Is Nothing Then Return False
            Directory.CreateDirectory(PathApp)
            Call New XElement("Licencia",
                              New XElement("NumSerie", NumSerie),
                              New XElement("Maquina", Maquina),
                              New XElement("Aplicacion", Aplicacion),
                              New XElement("FechaCaducidad", app.FechaCaducidad),
                              New XElement("FechaFinSoporte", app.FechaFinSoporte)).Save(Path.Combine(PathApp, Aplicacion & "-Lic.xml"))
            Return True
        Catch ex As Exception
            Traza("RegistrarAplicacion " & Aplicacion & ": " & ex.Message)
            Return False
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(contexto)
        End Try
    End Function

    ''' <summary>
    ''' Reads a licence file and gives its expiry and maintenance dates (dd/MM/yyyy). Throws when
    ''' the file is missing or was issued for another serial number, machine or application.
    ''' </summary>
    Public Sub InformacionLicenciaSW(ByVal XmlLicencia As String, ByVal NumSerie As String, ByVal Maquina As String, ByVal Aplicacion As String,
                                     ByRef FechaCaducidad As String, ByRef FechaMantenimiento As String)
        Dim licencia As XElement = XElement.Load(XmlLicencia)
        If licencia.Element("NumSerie")?.Value <> NumSerie OrElse
           Not String.Equals(licencia.Element("Maquina")?.Value, Maquina, StringComparison.CurrentCultureIgnoreCase) OrElse
           Not String.Equals(licencia.Element("Aplicacion")?.Value, Aplicacion, StringComparison.CurrentCultureIgnoreCase) Then
            Throw New InvalidDataException("La licencia " & XmlLicencia & " no corresponde a este equipo o aplicación")
        End If
        FechaCaducidad = licencia.Element("FechaCaducidad")?.Value
        FechaMantenimiento = licencia.Element("FechaFinSoporte")?.Value
    End Sub

    ''' <summary>
    ''' Shows a small dialog with the user's data prefilled. False on Cancel; with
    ''' EmailObligatorio an empty email is refused and the dialog stays open.
    ''' </summary>
    Public Function DatosUsuario(ByVal Aplicacion As String, ByVal Mostrar As Boolean, ByVal EmailObligatorio As Boolean,
                                 ByVal Maquina As String, ByVal NumSerie As String,
                                 ByRef Email As String, ByRef Contacto As String, ByRef Empresa As String, ByRef Pais As String) As Boolean
        If Not Mostrar Then Return True
        Dim etiquetas As String() = {"Email", "Contacto", "Empresa", "País"}
        Dim valores As String() = {Email, Contacto, Empresa, Pais}
        Dim cajas(3) As TextBox
        Using frm As New Form With {.Text = Aplicacion & " - " & NumSerie & " (" & Maquina & ")", .Name = "frmDatosUsuario",
                                    .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen,
                                    .ClientSize = New Size(360, 170), .MinimizeBox = False, .MaximizeBox = False}
            For i As Integer = 0 To 3
                frm.Controls.Add(New Label With {.Text = etiquetas(i), .Location = New Point(10, 13 + i * 28), .AutoSize = True})
                cajas(i) = New TextBox With {.Name = "txt" & etiquetas(i), .Text = valores(i), .Location = New Point(90, 10 + i * 28), .Width = 260}
                frm.Controls.Add(cajas(i))
            Next
            Dim btnAceptar As New Button With {.Name = "btnAceptar", .Text = "Aceptar", .Location = New Point(190, 130), .DialogResult = DialogResult.OK}
            Dim btnCancelar As New Button With {.Name = "btnCancelar", .Text = "Cancelar", .Location = New Point(275, 130), .DialogResult = DialogResult.Cancel}
            frm.Controls.AddRange({btnAceptar, btnCancelar})
            frm.AcceptButton = btnAceptar
            frm.CancelButton = btnCancelar
            AddHandler frm.FormClosing, Sub(s, e)
                                            If frm.DialogResult = DialogResult.OK AndAlso EmailObligatorio AndAlso cajas(0).Text.Trim.Length = 0 Then
                                                MessageBox.Show("Debe indicar un email", Aplicacion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                e.Cancel = True
                                            End If
                                        End Sub
            If frm.ShowDialog() <> DialogResult.OK Then Return False
            Email = cajas(0).Text.Trim
            Contacto = cajas(1).Text.Trim
            Empresa = cajas(2).Text.Trim
            Pais = cajas(3).Text.Trim
            Return True
        End Using
    End Function

End Class
