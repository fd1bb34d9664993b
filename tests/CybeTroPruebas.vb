Imports System.IO
Imports CybeTro
Imports Microsoft.Win32
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports Xunit

Public Class CybeTroPruebas

    ''' <summary>
    ''' "25.1.0" is the revision the add-in is expected to pass on to the programs it launches.
    ''' </summary>
    Private ReadOnly Sw As New SldWorks("25.1.0")
    ''' <summary>
    ''' Resolves to the add-in class under test, since only the sldworks and swconst interop
    ''' namespaces are imported.
    ''' </summary>
    Private ReadOnly Complemento As New SwAddin()

    ''' <summary>
    ''' Installs a list (About, one Free application, a macro for parts and assemblies, a program
    ''' for drawings, a plug-in for every document) and connects the add-in to the host stand-in.
    ''' </summary>
    Public Sub New()
        ' Mono's WCF looks up a configured contract through the types of every loaded assembly in
        ' load order, and PanelDeTareas' types cannot load here: VelneNo must come first.
        IniciarServidor()
        NuevaInstalacion()
        ' The use flags are in the order none, part, assembly, drawing. For example, Taladros
        ' (0,1,1,0) is meant for parts and assemblies only, and Cotas (0,1,1,1) for any open
        ' document.
        GuardarLista(New List(Of clGestLic.Aplicacion) From {
            App("AcercaDe", "exe", "1.0.0.0", "0", "SW", 1, 1, 1, 1),
            App("Libre", "exe", "1.0.0.0", "Free", "SW", 1, 0, 0, 0),
            App("Taladros", "swp", "2.1.0.0", "2", "SW", 0, 1, 1, 0),
            App("Planos", "exe", "1.5.0.0", "3", "SW", 0, 0, 0, 1),
            App("Cotas", "dll", "1.0.0.0", "5", "SW", 0, 1, 1, 1)}, Path.Combine(Instalacion, "ListaAplicaciones.xml"))
        ' With no answers given, any dialog opened while connecting is closed by its first button.
        Using New Dialogos()
            Assert.True(Complemento.ConnectToSW(Sw, 1))
        End Using
    End Sub

    Private Function Comando(ByVal Nombre As String) As Comando
        ' The add-in creates a single command group, and commands are looked up in it by their
        ' shown name.
        Return Sw.Comandos.Grupos.Single().Items.Single(Function(c) c.Nombre = Nombre)
    End Function

    <Fact>
    Public Sub Conectar_CreaLosComandosYLasCajasDeCadaPestana()
        ' Commands follow the local list order with AcercaDe left out, and "Acerca de..." is added
        ' last.
        Assert.Equal({"Libre", "Taladros", "Planos", "Cotas", "Acerca de..."}, Sw.Comandos.Grupos.Single().Items.Select(Function(c) c.Nombre).ToArray())
        For Each tipo As swDocumentTypes_e In {swDocumentTypes_e.swDocPART, swDocumentTypes_e.swDocASSEMBLY, swDocumentTypes_e.swDocDRAWING}
            Dim cajas As List(Of CommandTabBox) = Sw.Comandos.GetCommandTab(tipo, "CybeTro").Cajas
            ' Each of the three tabs is expected to hold the same three boxes: the free
            ' application, then the licensed ones, then "Acerca de...". Taladros appears even on
            ' the drawing tab, since use only governs enabling.
            Assert.Equal({"Libre|", "Taladros|Planos|Cotas|", "Acerca de...|"},
                         cajas.Select(Function(c) String.Concat(c.Ids.Select(Function(id) Sw.Comandos.DameComando(id).Nombre & "|"))).ToArray())
        Next
        ' ControlPanelTareas needs ElementHost, which Mono lacks: the pane stays empty and the add-in goes on.
        Assert.True(Sw.Panel.Visible)
        Assert.Null(Sw.Panel.GetControl())
    End Sub

    <Fact>
    Public Sub Registrar_EscribeLasClavesDelComplementoYDesregistrarLasQuita()
        Dim addins As String = "SOFTWARE\SolidWorks\Addins\{1355ed38-83b5-4eca-b7af-87990752654a}"
        ' Per the assertions below, registering writes the title and description under HKLM and a
        ' startup value of 1 under HKCU, and unregistering removes both keys.
        Dim inicio As String = "Software\SolidWorks\AddInsStartup\{1355ed38-83b5-4eca-b7af-87990752654a}"
        SwAddin.RegisterFunction(GetType(SwAddin))
        Using clave As RegistryKey = Registry.LocalMachine.OpenSubKey(addins)
            Assert.Equal("CybeTro V2021", clave.GetValue("Title"))
            Assert.Equal("Colección de herramientas para SolidWorks de Ixrinor", clave.GetValue("Description"))
        End Using
        Assert.Equal(1, Registry.CurrentUser.OpenSubKey(inicio).GetValue(Nothing))
        SwAddin.UnregisterFunction(GetType(SwAddin))
        Assert.Null(Registry.LocalMachine.OpenSubKey(addins))
        Assert.Null(Registry.CurrentUser.OpenSubKey(inicio))
    End Sub

    ''' <summary>
    ''' Puts in the install folder a program (AcercaDe.exe unless told) that writes its arguments
    ''' to argumentos.txt, and gives what it wrote once it has run.
    ''' </summary>
    Private Function AcercaDeLanzado(ByVal Lanzar As Action, Optional ByVal Programa As String = "AcercaDe.exe") As String
        Programa = Path.Combine(Instalacion, Programa)
        Directory.CreateDirectory(Path.GetDirectoryName(Programa))
        Dim argumentos As String = Path.Combine(Instalacion, "argumentos.txt")
        ' The script writes to a .tmp file and then renames it, so the polling loop below never
        ' reads a half-written argumentos.txt.
        File.WriteAllText(Programa, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & argumentos & ".tmp"" && mv """ & argumentos & ".tmp"" """ & argumentos & """" & vbLf)
        Process.Start("chmod", "+x """ & Programa & """").WaitForExit()
        Lanzar()
        Dim limite As Date = Now.AddSeconds(10)
        ' The launched process runs on its own, so the file is polled for up to 10 seconds; if it
        ' never appears, ReadAllText throws and the test fails.
        While Not File.Exists(argumentos) AndAlso Now < limite
            Threading.Thread.Sleep(100)
        End While
        Return File.ReadAllText(argumentos).Trim()
    End Function

    <Fact>
    Public Sub AcercaDe_LanzaElProgramaConLaRevisionYLaVersion()
        Assert.Equal("25.1.0 1.0.0.0", AcercaDeLanzado(Sub() Sw.Ejecutar(Comando("Acerca de..."))))
    End Sub

    <Fact>
    Public Sub ConectarSinLista_LanzaAcercaDeYSoloCreaSuComando()
        File.Delete(Path.Combine(Instalacion, "ListaAplicaciones.xml"))
        Dim otro As New SldWorks("24.0.0")
        ' Without a local list, connecting is expected to launch AcercaDe with the new host's
        ' revision, "24.0.0", and to create only the About command.
        Assert.Equal("24.0.0 1.0.0.0", AcercaDeLanzado(Sub() Assert.True(New SwAddin().ConnectToSW(otro, 1))))
        Assert.Equal({"Acerca de..."}, otro.Comandos.Grupos.Single().Items.Select(Function(c) c.Nombre).ToArray())
    End Sub

    <Fact>
    Public Sub Habilitar_SigueLosUsosDelTipoDeDocumento()
        ' Columns follow the group order Libre, Taladros, Planos, Cotas, "Acerca de...". For
        ' example, a part enables Taladros (UsoPart 1) and Cotas but not Planos (UsoPart 0), and
        ' only Libre (UsoNone 1) needs no open document.
        Dim esperado As New Dictionary(Of Integer, Boolean()) From {
            {swDocumentTypes_e.swDocNONE, {True, False, False, False, True}},
            {swDocumentTypes_e.swDocPART, {False, True, False, True, True}},
            {swDocumentTypes_e.swDocASSEMBLY, {False, True, False, True, True}},
            {swDocumentTypes_e.swDocDRAWING, {False, False, True, True, True}}}
        For Each tipo As Integer In esperado.Keys
            Sw.ActiveDoc = If(tipo = swDocumentTypes_e.swDocNONE, Nothing, New ModelDoc2(tipo))
            Assert.Equal(esperado(tipo), Sw.Comandos.Grupos.Single().Items.Select(Function(c) Sw.Habilitado(c)).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub ComandoTipo5_LanzaElComplemento()
        Directory.CreateDirectory(Path.Combine(Instalacion, "Cotas"))
        ' The test assembly is copied in as Cotas.dll, so the plug-in loaded is ComplementoPrueba.
        ' The AppDomain slot is cleared first so that Assert.Same proves this run set it to the
        ' host object itself.
        File.Copy(GetType(ComplementoPrueba).Assembly.Location, Path.Combine(Instalacion, "Cotas", "Cotas.dll"))
        AppDomain.CurrentDomain.SetData("ComplementoPrueba", Nothing)
        Sw.ActiveDoc = New ModelDoc2(swDocumentTypes_e.swDocPART)
        Sw.Ejecutar(Comando("Cotas"))
        Assert.Same(Sw, AppDomain.CurrentDomain.GetData("ComplementoPrueba"))
    End Sub

    <Fact>
    Public Sub ComandoFree_LanzaElProgramaConElProcesoDeSolidWorks()
        ' Libre lives in its own subfolder. Its argument is the host's process ID, which in this
        ' stub is the test process's own ID.
        Assert.Equal(CStr(Process.GetCurrentProcess().Id), AcercaDeLanzado(Sub() Sw.Ejecutar(Comando("Libre")), Path.Combine("Libre", "Libre.exe")))
    End Sub

    <Fact>
    Public Sub Desconectar_QuitaElGrupoDeComandos()
        ' Mono has no COM: releasing the host's objects at the end fails.
        Assert.IsType(Of ArgumentException)(Record.Exception(Function() Complemento.DisconnectFromSW()))
        ' The command group is expected to be gone even though the call ends in an exception.
        Assert.Empty(Sw.Comandos.Grupos)
    End Sub

    <Fact>
    Public Sub Comandos_AvisanDelContextoYDelFicheroQueFalta()
        Using dialogos As New Dialogos()
            Sw.ActiveDoc = Nothing
            ' Taladros needs a part or assembly and none is open. Planos runs with a drawing, but
            ' no Planos.exe exists in the install folder, so each command should show one message.
            Sw.Ejecutar(Comando("Taladros"))
            Sw.ActiveDoc = New ModelDoc2(swDocumentTypes_e.swDocDRAWING)
            Sw.Ejecutar(Comando("Planos"))
            Assert.Equal("Debe de tener abierto en SolidWorks una pieza o un conjunto para poder ejecutar esta aplicación.", dialogos.Mensajes(0))
            Assert.StartsWith("No existe el fichero de la aplicación ""Planos""", dialogos.Mensajes(1))
        End Using
    End Sub

End Class
