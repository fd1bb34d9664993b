Imports VelneNo
Imports VelneNo.ServRefArchivo
Imports VelneNo.ServRefModulos

''' <summary>
''' Ejemplo de VelneNo: Ejemplo [aplicación] [fichero]. Lee las noticias, pide la última versión
''' de una aplicación al servicio de módulos y descarga un fichero del servicio de archivos.
''' </summary>
Module Ejemplo
    Sub Main(ByVal args As String())
        Dim aplicacion As String = If(args.Length > 0, args(0), "Taladros")
        Dim fichero As String = If(args.Length > 1, args(1), "ListaAplicaciones.xml")

        Dim rss As New IBToolRSS
        If rss.LeerNoticias() Then
            For Each noticia As Object In rss.Noticias
                Console.WriteLine("Noticia: " & noticia.Titulo)
            Next
        End If

        Dim modulos As New ServiceContractModuloClient
        Dim version As String = modulos.dameUltimaVersion(New PonNombreApp1(New PonNombreApp With {.IDCaller = "Ejemplo", .NombreApp = aplicacion})).dameUltimaVersionResult
        Console.WriteLine("Última versión de {0}: {1}", aplicacion, version)
        modulos.Close()

        Dim archivos As New ServiceContractArchivoClient
        Dim copia As New IO.MemoryStream
        Using datos As IO.Stream = archivos.GetFile("Ejemplo", fichero)
            datos.CopyTo(copia)
        End Using
        archivos.Close()
        Console.WriteLine("Fichero {0}: {1} bytes", fichero, copia.Length)
    End Sub
End Module
