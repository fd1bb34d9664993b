' STAND-IN: the vendor's server cannot be had. This small program takes its place on this
' machine: the modules/licences service and the file service of VelneNo on
' http://127.0.0.1:8733/Modulos and /Archivo, and the news feed on port 8734. Licence
' operations always refuse; catalogue, file and news operations serve a data folder.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.ServiceModel
Imports VelneNo.ServRefArchivo
Imports VelneNo.ServRefModulos

''' <summary>
''' Stand-in implementation of both vendor services over a data folder: ListaAplicaciones.xml
''' (the catalogue), noticias.rss and one folder per application package.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, IncludeExceptionDetailInFaults:=True, UseSynchronizationContext:=False)>
Public Class Servidor
    Implements ServiceContractModulo, ServiceContractArchivo

    Private ReadOnly Carpeta As String

    Public Sub New(ByVal CarpetaDatos As String)
        Carpeta = CarpetaDatos
    End Sub

    ''' <summary>
    ''' Hosts both services at Direccion (e.g. http://127.0.0.1:8733/).
    ''' </summary>
    Public Shared Function Iniciar(ByVal CarpetaDatos As String, ByVal Direccion As String) As ServiceHost
        Dim host As New ServiceHost(New Servidor(CarpetaDatos), New Uri(Direccion))
        host.AddServiceEndpoint(GetType(ServiceContractModulo), New BasicHttpBinding, "Modulos")
        host.AddServiceEndpoint(GetType(ServiceContractArchivo), New BasicHttpBinding With {.MaxReceivedMessageSize = 64 * 1024 * 1024}, "Archivo")
        host.Open()
        Return host
    End Function

    ''' <summary>
    ''' Answers every GET on Prefijo (e.g. http://*:8734/) with the data folder's noticias.rss.
    ''' </summary>
    Public Shared Function IniciarNoticias(ByVal CarpetaDatos As String, ByVal Prefijo As String) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add(Prefijo)
        listener.Start()
        Dim hilo As New Threading.Thread(
            Sub()
                While listener.IsListening
                    Dim ctx As HttpListenerContext = Nothing
                    Try
                        ctx = listener.GetContext()
                        Dim datos As Byte() = File.ReadAllBytes(Path.Combine(CarpetaDatos, "noticias.rss"))
                        ctx.Response.ContentType = "application/rss+xml"
                        ctx.Response.OutputStream.Write(datos, 0, datos.Length)
                    Catch ex As Exception
                        Console.WriteLine("Noticias: " & ex.Message)
                        If ctx IsNot Nothing Then ctx.Response.StatusCode = 404
                    End Try
                    If ctx IsNot Nothing Then ctx.Response.Close()
                End While
            End Sub) With {.IsBackground = True}
        hilo.Start()
        Return listener
    End Function

    ''' <summary>
    ''' VersionAplicacion of the catalogue's entry for Aplicacion, or "" when there is none.
    ''' </summary>
    Private Function VersionCatalogo(ByVal Aplicacion As String) As String
        Dim catalogo As XElement = XElement.Load(Path.Combine(Carpeta, "ListaAplicaciones.xml"))
        Dim app As XElement = catalogo.Elements("Aplicacion").FirstOrDefault(
            Function(a) String.Equals(a.Element("NombreAplicacion")?.Value, Aplicacion, StringComparison.OrdinalIgnoreCase))
        Return If(app?.Element("VersionAplicacion")?.Value, "")
    End Function

    Public Function DameAplicaciones(ByVal request As PonIDSerie1) As DameAplicacionesResponse Implements ServiceContractModulo.DameAplicaciones
        Return New DameAplicacionesResponse(New DCAplicacion() {})
    End Function

    Public Function DameModulos(ByVal request As PonIDSerie1) As DameModulosResponse Implements ServiceContractModulo.DameModulos
        Return New DameModulosResponse(New DCModulo() {})
    End Function

    Public Function RegistrarAplicacion(ByVal request As PonDatoRegistro1) As registradoResponse Implements ServiceContractModulo.RegistrarAplicacion
        Console.WriteLine("RegistrarAplicacion {0}: rechazada", request.PonDatoRegistro?.aplicacion)
        Return New registradoResponse(False)
    End Function

    Public Function esDeBradedor(ByVal request As PonIDSerie1) As esDeBradedorResponse Implements ServiceContractModulo.esDeBradedor
        Return New esDeBradedorResponse(False)
    End Function

    Public Function fenmeTro(ByVal request As PonIDSerie1) As fenmeTroResponse Implements ServiceContractModulo.fenmeTro
        Return New fenmeTroResponse(False)
    End Function

    Public Function dameFechaRegistro(ByVal request As PonIDMaquina1) As dameFechaRegistroResponse Implements ServiceContractModulo.dameFechaRegistro
        Return New dameFechaRegistroResponse("")
    End Function

    Public Function validado(ByVal request As datosRegistro1) As validadoResponse Implements ServiceContractModulo.validado
        Return New validadoResponse(False)
    End Function

    Public Function dameUltimaVersion(ByVal request As PonNombreApp1) As dameUltimaVersionResponse Implements ServiceContractModulo.dameUltimaVersion
        Return New dameUltimaVersionResponse(VersionCatalogo(request.PonNombreApp.NombreApp))
    End Function

    Public Function DameVersiones(ByVal request As PonNombreApp1) As DameVersionResponse Implements ServiceContractModulo.DameVersiones
        Dim version As String = VersionCatalogo(request.PonNombreApp.NombreApp)
        If version.Length = 0 Then Return New DameVersionResponse(New DCVersion() {})
        Return New DameVersionResponse(New DCVersion() {New DCVersion With {.IDVersion = request.PonNombreApp.NombreApp, .Version = version}})
    End Function

    ''' <summary>
    ''' A file of the data folder, or for "&lt;App&gt;.zip" the folder &lt;App&gt; zipped; an
    ''' unknown name is a fault.
    ''' </summary>
    Public Function GetFile(ByVal Caller As String, ByVal Nombre As String) As Stream Implements ServiceContractArchivo.GetFile
        Console.WriteLine("GetFile {0} ({1})", Nombre, Caller)
        Dim fichero As String = Path.Combine(Carpeta, Path.GetFileName(Nombre))
        If File.Exists(fichero) Then Return File.OpenRead(fichero)
        Dim paquete As String = Path.Combine(Carpeta, Path.GetFileNameWithoutExtension(fichero))
        If fichero.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) AndAlso Directory.Exists(paquete) Then
            Dim zip As New MemoryStream
            Using archivo As New ZipArchive(zip, ZipArchiveMode.Create, True)
                For Each f As String In Directory.GetFiles(paquete, "*", SearchOption.AllDirectories)
                    archivo.CreateEntryFromFile(f, f.Substring(paquete.Length + 1).Replace("\", "/"))
                Next
            End Using
            zip.Position = 0
            Return zip
        End If
        Throw New FaultException("No existe el fichero " & Nombre)
    End Function

End Class

''' <summary>
''' Servidor [carpeta de datos]: starts the stand-in server until the process is
''' stopped.
''' </summary>
Public Module Programa
    Sub Main(ByVal args As String())
        Dim carpeta As String = Path.GetFullPath(If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos")))
        Dim host As ServiceHost = Servidor.Iniciar(carpeta, "http://127.0.0.1:8733/")
        Dim noticias As HttpListener = Servidor.IniciarNoticias(carpeta, "http://*:8734/")
        Console.WriteLine("Servidor (sustituto) en http://127.0.0.1:8733/Modulos y /Archivo, noticias en el puerto 8734; datos: " & carpeta)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
