Imports System.Net
Imports System.ServiceModel
Imports VelneNo.ServRefArchivo
Imports VelneNo.ServRefModulos
Imports Xunit

Public Class VelneNoPruebas

    <Fact>
    Public Sub LeerNoticias_DaLosTitulosEnOrdenYOtraLecturaLosAnadeDeNuevo()
        ' The feed has three items, so each read should yield the titles Uno, Dos and Tres in that
        ' order.
        Dim feed As Byte() = Text.Encoding.UTF8.GetBytes("<rss><channel><item><title>Uno</title></item><item><title>Dos</title></item><item><title>Tres</title></item></channel></rss>")
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:8735/")
        listener.Start()
        ' The thread answers exactly two requests, one for each LeerNoticias call. It is a
        ' background thread so that a missing request doesn't keep the process alive.
        Dim servidor As New Threading.Thread(Sub()
                                                 For i As Integer = 1 To 2
                                                     Dim ctx As HttpListenerContext = listener.GetContext()
                                                     ctx.Response.OutputStream.Write(feed, 0, feed.Length)
                                                     ctx.Response.Close()
                                                 Next
                                             End Sub) With {.IsBackground = True}
        servidor.Start()
        Dim proxyAnterior As IWebProxy = WebRequest.DefaultWebProxy
        ' Requests that use the default proxy go to the local listener instead of the real feed
        ' host.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:8735/")
        Try
            Dim rss As New VelneNo.IBToolRSS
            Assert.True(rss.LeerNoticias())
            Assert.True(rss.LeerNoticias())
            ' Six titles rather than three show that the second read appends to Noticias instead
            ' of replacing it. Titulo is read late-bound on each item.
            Assert.Equal({"Uno", "Dos", "Tres", "Uno", "Dos", "Tres"}, rss.Noticias.Cast(Of Object)().Select(Function(n) CStr(n.Titulo)).ToArray())
        Finally
            ' Restoring the proxy in Finally keeps later tests from routing through a stopped
            ' listener, even when an assertion fails.
            WebRequest.DefaultWebProxy = proxyAnterior
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ServicioModulos_DaLaUltimaVersionYRechazaElRegistro()
        IniciarServidor()
        Dim cliente As New ServiceContractModuloClient
        ' The request and reply travel in wrapper message types, so the version string comes from
        ' dameUltimaVersionResult.
        Assert.Equal("2.1.0.0", cliente.dameUltimaVersion(New PonNombreApp1(New PonNombreApp With {.IDCaller = "Pruebas", .NombreApp = "Taladros"})).dameUltimaVersionResult)
        Dim registro As New PonDatoRegistro With {.IDCaller = "Pruebas", .IDSerie = "1234", .IDMaquina = "PC", .aplicacion = "Taladros", .Registro = "a@b.example"}
        Assert.False(cliente.RegistrarAplicacion(New PonDatoRegistro1(registro)).registradoResult)
        cliente.Close()
    End Sub

    <Fact>
    Public Sub ServicioArchivo_DaElFicheroEnteroYFallaConUnoDesconocido()
        IniciarServidor()
        Dim cliente As New ServiceContractArchivoClient
        Dim copia As New IO.MemoryStream
        Using datos As IO.Stream = cliente.GetFile("Pruebas", "ListaAplicaciones.xml")
            datos.CopyTo(copia)
        End Using
        ' The streamed bytes must match the file in Datos byte for byte.
        Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(Datos, "ListaAplicaciones.xml")), copia.ToArray())
        ' An unknown name reaches the client as a FaultException.
        Assert.ThrowsAny(Of FaultException)(Sub() cliente.GetFile("Pruebas", "NoExiste.txt"))
        ' Abort tears down the channel without the graceful shutdown that Close attempts.
        cliente.Abort()
    End Sub

End Class
