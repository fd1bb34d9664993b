Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the server stand-in on 127.0.0.1:8733 over a data folder made here,
''' and an install folder recorded in HKLM SOFTWARE\SYVANIX\CybeTro "PathCybeTro".
''' </summary>
Public Module Entorno

    Public ReadOnly Datos As String = Path.Combine(Path.GetTempPath(), "cybetro-pruebas-datos")
    Public ReadOnly Instalacion As String = Path.Combine(Path.GetTempPath(), "cybetro-pruebas-instalacion")
    Private Servidor As ServiceModel.ServiceHost

    Public Function App(ByVal Nombre As String, ByVal Extension As String, ByVal Version As String, ByVal Tipo As String, ByVal Producto As String,
                        ByVal UsoNone As Integer, ByVal UsoPart As Integer, ByVal UsoAsm As Integer, ByVal UsoDrw As Integer) As clGestLic.Aplicacion
        Return New clGestLic.Aplicacion With {.NombreAplicacion = Nombre, .Extension = Extension, .VersionAplicacion = Version, .Tipo = Tipo,
            .Producto = Producto, .Descripcion = Nombre, .UsoNone = UsoNone, .UsoPart = UsoPart, .UsoAsm = UsoAsm, .UsoDrw = UsoDrw, .Icono = 1}
    End Function

    Public Sub GuardarLista(ByVal Lista As List(Of clGestLic.Aplicacion), ByVal Fichero As String)
        Using writer As New StreamWriter(Fichero)
            Call New XmlSerializer(GetType(List(Of clGestLic.Aplicacion))).Serialize(writer, Lista)
        End Using
    End Sub

    ''' <summary>
    ''' The server's catalogue: CybeTro 1.0.1.0 (a package), Taladros 2.1.0.0 (a package),
    ''' Planos 1.5.0.0, an application of another product and one without any use.
    ''' </summary>
    Public Sub IniciarServidor()
        If Servidor IsNot Nothing Then Exit Sub
        If Directory.Exists(Datos) Then Directory.Delete(Datos, True)
        Directory.CreateDirectory(Path.Combine(Datos, "CybeTro"))
        Directory.CreateDirectory(Path.Combine(Datos, "Taladros", "macros"))
        GuardarLista(New List(Of clGestLic.Aplicacion) From {
            App("Taladros", "swp", "2.1.0.0", "2", "SW", 0, 1, 1, 0),
            App("CybeTro", "dll", "1.0.1.0", "0", "SW", 0, 0, 0, 0),
            App("Planos", "exe", "1.5.0.0", "3", "SW", 0, 0, 0, 1),
            App("Exportar", "exe", "3.0.0.0", "4", "SE", 1, 1, 1, 1),
            App("Inactiva", "exe", "1.0.0.0", "3", "SW", 0, 0, 0, 0)}, Path.Combine(Datos, "ListaAplicaciones.xml"))
        File.WriteAllText(Path.Combine(Datos, "CybeTro", "LEEME.txt"), "CybeTro 1.0.1.0")
        File.WriteAllText(Path.Combine(Datos, "Taladros", "Taladros.swp"), "macro 2.1")
        File.WriteAllText(Path.Combine(Datos, "Taladros", "macros", "auxiliar.swp"), "auxiliar 2.1")
        Servidor = Global.Servidor.Servidor.Iniciar(Datos, "http://127.0.0.1:8733/")
    End Sub

    ''' <summary>
    ''' A new empty install folder, recorded in the registry as the program's installer does.
    ''' </summary>
    Public Sub NuevaInstalacion()
        If Directory.Exists(Instalacion) Then Directory.Delete(Instalacion, True)
        Directory.CreateDirectory(Instalacion)
        Registry.LocalMachine.CreateSubKey("SOFTWARE\SYVANIX\CybeTro").SetValue("PathCybeTro", Instalacion)
    End Sub

    Public Function FicherosLicencia() As String()
        Return Directory.GetFiles(Instalacion, "*-Lic.xml", SearchOption.AllDirectories)
    End Function

End Module
