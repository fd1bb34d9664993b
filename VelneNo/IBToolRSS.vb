' Downloads an RSS feed over HTTP, parses it with XmlDocument, and turns each item's title into an
' oNoticia that is appended to the list exposed by Noticias. LeerNoticias holds the only logic
' here. oVersion, oAplicacion and oModulo are plain string holders that nothing in this file
' fills. Callers should read Noticias after LeerNoticias returns True. Nothing clears the list, so
' each call adds to the results of earlier calls.
Imports System.Net
Imports System.Xml
Imports System.IO
Imports System.Resources

Public Class IBToolRSS
    ''' <summary>
    ''' Holds oNoticia objects. LeerNoticias appends to it, and Noticias hands out this same
    ''' instance.
    ''' </summary>
    Private fListaNoticias As New ArrayList

    ''' <summary>
    ''' Returns the live list rather than a copy, so changes a caller makes are seen by later
    ''' LeerNoticias calls; the setter swaps in a list that later calls append to.
    ''' </summary>
    Public Property Noticias As ArrayList
        Get
            Return fListaNoticias
        End Get
        Set(value As ArrayList)
            fListaNoticias = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the download, the parse and every title read succeed. Any exception
    ''' is shown in a message box and gives False, but entries added before the failure stay in the
    ''' list. Example: in a three-item feed whose second item lacks a title, one entry is added
    ''' before the method returns False.
    ''' </summary>
    Public Function LeerNoticias() As Boolean
        Dim bOK As Boolean = False

        Try
            Dim requeriment As Net.HttpWebRequest = CType(WebRequest.Create("http://feeds.example/vdoc/portal/action/WebFeedBuilder?feed=news.rss&id=02i-000001-000"), HttpWebRequest)
            ' Sends a fixed browser-style user agent string instead of the default one.
            requeriment.UserAgent = "Mozilla/5.0+(Windows+NT+5.1;+rv:10.0.2)+Gecko/20100101+Firefox/10.0.2"
            Dim oProxy As IWebProxy = requeriment.Proxy

            ' When a proxy is configured, the current user's default credentials are attached to
            ' it, and its path is written to the console.
            If Not (oProxy Is Nothing) Then

                oProxy.Credentials = CredentialCache.DefaultCredentials
                Console.WriteLine("Proxy: {0}", oProxy.GetProxy(requeriment.RequestUri).AbsolutePath)

            Else
                Console.WriteLine("Proxy is null; no proxy will be used")
            End If

            Dim sPagina As String
            ' At End Using the reader, the stream and the response are disposed in reverse order,
            ' so the connection is released before parsing starts.
            Using response As HttpWebResponse = CType(requeriment.GetResponse, HttpWebResponse), stream_response As Stream = response.GetResponseStream(), reader As New StreamReader(stream_response)
                sPagina = reader.ReadToEnd
            End Using
            Dim xmlDoc As New XmlDocument()
            ' Clearing the resolver stops LoadXml from fetching external DTDs or entities that the
            ' feed references.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(sPagina)
            Dim oNoticia As oNoticia
            ' The path is relative to the document node, so it only matches item elements under
            ' channel inside a root rss element; a feed with a different root gives zero items and
            ' still returns True.
            Dim oListaNodos As XmlNodeList = xmlDoc.SelectNodes("rss/channel/item")
            For i As Integer = 0 To oListaNodos.Count - 1
                oNoticia = New oNoticia
                ' If an item has no title child, SelectSingleNode returns Nothing and reading
                ' InnerText throws, which ends the loop through the Catch block.
                oNoticia.Titulo = oListaNodos.Item(i).SelectSingleNode("title").InnerText
                fListaNoticias.Add(oNoticia)
            Next
            bOK = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return bOK
    End Function


End Class

''' <summary>
''' Plain pair of name and version strings.
''' </summary>
Friend Class oVersion
    Private fNombre As String
    Private fVersion As String

    Public Property Nombre() As String
        Get
            Return fNombre
        End Get
        Set(ByVal value As String)
            fNombre = value
        End Set
    End Property

    Public Property Version() As String
        Get
            Return fVersion
        End Get
        Set(ByVal value As String)
            fVersion = value
        End Set
    End Property
End Class

''' <summary>
''' Holds an application name plus support-end and expiry dates, all kept as unparsed strings.
''' </summary>
Friend Class oAplicacion

    Private fNombre As String
    Private fFechaFinSoporte As String
    Private fFechaCaducidad As String

    Public Property Nombre() As String
        Get
            Return fNombre
        End Get
        Set(ByVal value As String)
            fNombre = value
        End Set
    End Property

    Public Property FechaFinSoporte() As String
        Get
            Return fFechaFinSoporte
        End Get
        Set(ByVal value As String)
            fFechaFinSoporte = value
        End Set
    End Property

    Public Property FechaCaducidad() As String
        Get
            Return fFechaCaducidad
        End Get
        Set(ByVal value As String)
            fFechaCaducidad = value
        End Set
    End Property

End Class


Friend Class oModulo

    Private fNombre As String
    Private fFechaFin As String
    Private fEstado As String

    Public Property Nombre() As String
        Get
            Return fNombre
        End Get
        Set(ByVal value As String)
            fNombre = value
        End Set
    End Property

    Public Property FechaFin() As String
        Get
            Return fFechaFin
        End Get
        Set(ByVal value As String)
            fFechaFin = value
        End Set
    End Property

    Public Property Estado() As String
        Get
            Return fEstado
        End Get
        Set(ByVal value As String)
            fEstado = value
        End Set
    End Property

End Class

''' <summary>
''' One feed entry; only the item's title is stored.
''' </summary>
Friend Class oNoticia
    Private fTitulo As String

    Public Property Titulo() As String
        Get
            Return fTitulo
        End Get
        Set(ByVal value As String)
            fTitulo = value
        End Set
    End Property
End Class
