Imports System.IO
Imports AuxiliarMireZo
Imports clGestLic
Imports Xunit

''' <summary>
''' A plug-in built with the tests: it leaves the SolidWorks instance it gets in the AppDomain.
''' </summary>
Public Class ComplementoPrueba
    Implements clsAuxiliarMireZo.iComplemento

    ''' <summary>
    ''' The instance received is parked in AppDomain data, so a test can check which object a caller
    ''' passed in.
    ''' </summary>
    Public Sub metodoDeEntrada(ByVal swApp As Object) Implements clsAuxiliarMireZo.iComplemento.metodoDeEntrada
        AppDomain.CurrentDomain.SetData("ComplementoPrueba", swApp)
    End Sub
End Class

''' <summary>
''' Each test gets a fresh install folder with no local list and no license files; the server
''' catalogue stays as IniciarServidor wrote it.
''' </summary>
Public Class ClGestLicPruebas

    Public Sub New()
        IniciarServidor()
        NuevaInstalacion()
    End Sub

    <Fact>
    Public Sub DameListaAplicaciones_DeserializaElCatalogoDelServidor()
        Dim lista As List(Of Aplicacion) = Nothing
        Assert.True(New clsGestLic().DameListaAplicaciones(lista))
        ' At this level the catalogue comes back whole and in server order, including CybeTro, the
        ' other-product entry and the unused one.
        Assert.Equal({"Taladros", "CybeTro", "Planos", "Exportar", "Inactiva"}, lista.Select(Function(a) a.NombreAplicacion).ToArray())
        Assert.Equal("2.1.0.0", lista(0).VersionAplicacion)
        Assert.Equal(1, lista(0).UsoPart)
        Assert.Equal("SE", lista(3).Producto)
    End Sub

    <Fact>
    Public Sub DameVersionServidor_DaLaVersionDelCatalogo()
        Dim version As String = Nothing
        Assert.True(New clsGestLic().DameVersionServidor("CybeTro", version))
        Assert.Equal("1.0.1.0", version)
    End Sub

    <Fact>
    Public Sub ActualizarAplicacion_DesempaquetaSobreLaCarpetaYFallaConUnPaqueteDesconocido()
        Dim carpeta As String = Path.Combine(Instalacion, "Taladros")
        Directory.CreateDirectory(carpeta)
        File.WriteAllText(Path.Combine(carpeta, "Taladros.swp"), "macro 1.0")
        Dim msgError As String = Nothing
        Dim gestor As New clsGestLic
        ' Taladros.swp already exists with "macro 1.0", so the update must overwrite it with the
        ' server's 2.1 file and also create the macros subfolder.
        Assert.True(gestor.ActualizarAplicacion("Taladros", carpeta, msgError))
        Assert.Equal("macro 2.1", File.ReadAllText(Path.Combine(carpeta, "Taladros.swp")))
        Assert.Equal("auxiliar 2.1", File.ReadAllText(Path.Combine(carpeta, "macros", "auxiliar.swp")))

        ' For a name the server has no package for, the result is False, the message names the
        ' application, and no folder is created.
        Assert.False(gestor.ActualizarAplicacion("NoExiste", Path.Combine(Instalacion, "NoExiste"), msgError))
        Assert.Contains("NoExiste", msgError)
        Assert.False(Directory.Exists(Path.Combine(Instalacion, "NoExiste")))
    End Sub

    <Fact>
    Public Sub ActivarAplicacion_RechazadaNoEscribeLicencia()
        Assert.False(New clsGestLic().ActivarAplicacion("Taladros", Path.Combine(Instalacion, "Taladros"), "1234", "a@b.example", "Ana", "Empresa", "España", "PC"))
        Assert.Empty(FicherosLicencia())
    End Sub

    <Fact>
    Public Sub InformacionLicenciaSW_RechazaOtraMaquinaYUnFicheroQueFalta()
        Dim fichero As String = Path.Combine(Instalacion, "Otra-Lic.xml")
        ' The license file is bound to machine "OTRA". Asking for "PC" must throw before caducidad
        ' is set, and so must a file that does not exist.
        Call New XElement("Licencia", New XElement("NumSerie", "1234"), New XElement("Maquina", "OTRA"), New XElement("Aplicacion", "Taladros"),
                          New XElement("FechaCaducidad", "01/01/2099"), New XElement("FechaFinSoporte", "01/01/2099")).Save(fichero)
        Dim caducidad As String = "", mantenimiento As String = ""
        Dim gestor As New clsGestLic
        Assert.ThrowsAny(Of Exception)(Sub() gestor.InformacionLicenciaSW(fichero, "1234", "PC", "Taladros", caducidad, mantenimiento))
        Assert.Equal("", caducidad)
        Assert.ThrowsAny(Of Exception)(Sub() gestor.InformacionLicenciaSW(Path.Combine(Instalacion, "Nada-Lic.xml"), "1234", "PC", "Taladros", caducidad, mantenimiento))
        File.Delete(fichero)
    End Sub

    <Fact>
    Public Sub DatosUsuario_RechazaUnEmailVacioYCancelarDaFalse()
        Dim email As String = "", contacto As String = "Ana", empresa As String = "", pais As String = ""
        ' The answers accept the user-data form with an empty email, acknowledge the warning, then
        ' cancel the form when it reappears. That gives three recorded dialogs: form, warning,
        ' form.
        Using dialogos As New Dialogos("btnAceptar", "OK", "btnCancelar")
            Assert.False(New clsGestLic().DatosUsuario("CybeTro", True, True, "PC", "1234", email, contacto, empresa, pais))
            Assert.Equal(3, dialogos.Mensajes.Count)
            Assert.Equal("Debe indicar un email", dialogos.Mensajes(1))
        End Using
        ' After a cancel, the contact passed ByRef keeps its earlier value.
        Assert.Equal("Ana", contacto)
    End Sub

    <Fact>
    Public Sub DameComplemento_CreaElComplementoPorInterfazOPorNombre()
        Dim aux As New clsAuxiliarMireZo
        Dim ensamblado As String = GetType(ComplementoPrueba).Assembly.Location
        ' With no class name, the plug-in is found by its interface; with "ComplementoPrueba" it
        ' is found by name.
        Assert.IsType(Of ComplementoPrueba)(aux.DameComplemento(ensamblado, Nothing))
        Dim complemento As clsAuxiliarMireZo.iComplemento = aux.DameComplemento(ensamblado, "ComplementoPrueba")
        complemento.metodoDeEntrada("sw")
        Assert.Equal("sw", AppDomain.CurrentDomain.GetData("ComplementoPrueba"))
    End Sub

    <Fact>
    Public Sub DameListaAplicacionesLocal_LeeLaListaDeLaInstalacion()
        Dim lista As List(Of Aplicacion) = Nothing
        Dim aux As New clsAuxiliarMireZo
        ' A fresh install has no ListaAplicaciones.xml, so the read must fail before the list is
        ' written.
        Assert.False(aux.DameListaAplicacionesLocal(lista))
        GuardarLista(New List(Of Aplicacion) From {App("Planos", "exe", "1.5.0.0", "3", "SW", 0, 0, 0, 1)}, Path.Combine(Instalacion, "ListaAplicaciones.xml"))
        Assert.True(aux.DameListaAplicacionesLocal(lista))
        Assert.Equal("Planos", lista.Single().NombreAplicacion)
        ' UsoDrw is the ninth argument to App, which is 1 for Planos.
        Assert.Equal(1, lista.Single().UsoDrw)
    End Sub

End Class
