Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents

''' <summary>
''' WPF part of the task pane: links to the news, the portal and, for a registered user who is
''' not a guest and whose maintenance is in force, the customer portal.
''' </summary>
Public Class WPFcontrol
    Inherits UserControl

    ''' <summary>
    ''' Created once and kept as the control's content; Mostrar only clears and refills its
    ''' children, so the panel object itself never changes.
    ''' </summary>
    Private ReadOnly Enlaces As New StackPanel With {.Margin = New Thickness(6)}
    ''' <summary>
    ''' The backing fields start as Nothing and False, so before any property is set nothing is
    ''' shown and the Portal de clientes link stays hidden.
    ''' </summary>
    Private miVersionSW, miUrlNoticias, miUrlPortal, miPortalClientes As String
    Private miRegistrado, miInvitado, miMantenimientoEnVigor As Boolean

    Public Sub New()
        ' Mostrar is not called here; the stack stays empty until the first property is set.
        Content = Enlaces
    End Sub

    Public Property VersionSW As String
        Get
            Return miVersionSW
        End Get
        Set(value As String)
            miVersionSW = value
            ' Every setter rebuilds the whole list, so the order in which the seven properties are
            ' set does not change the result, only how often it is rebuilt.
            Mostrar()
        End Set
    End Property

    Public Property UrlNoticias As String
        Get
            Return miUrlNoticias
        End Get
        Set(value As String)
            miUrlNoticias = value
            Mostrar()
        End Set
    End Property

    Public Property UrlPortal As String
        Get
            Return miUrlPortal
        End Get
        Set(value As String)
            miUrlPortal = value
            Mostrar()
        End Set
    End Property

    Public Property PortalClientes As String
        Get
            Return miPortalClientes
        End Get
        Set(value As String)
            miPortalClientes = value
            Mostrar()
        End Set
    End Property

    Public Property Registrado As Boolean
        Get
            Return miRegistrado
        End Get
        Set(value As Boolean)
            miRegistrado = value
            Mostrar()
        End Set
    End Property

    Public Property Invitado As Boolean
        Get
            Return miInvitado
        End Get
        Set(value As Boolean)
            miInvitado = value
            Mostrar()
        End Set
    End Property

    Public Property MantenimientoEnVigor As Boolean
        Get
            Return miMantenimientoEnVigor
        End Get
        Set(value As Boolean)
            miMantenimientoEnVigor = value
            Mostrar()
        End Set
    End Property

    Private Sub Mostrar()
        Enlaces.Children.Clear()
        If Not String.IsNullOrEmpty(miVersionSW) Then Enlaces.Children.Add(New TextBlock(New Run("SolidWorks " & miVersionSW)))
        AgregarEnlace("Noticias", miUrlNoticias)
        AgregarEnlace("Portal", miUrlPortal)
        ' All three must hold: Registrado True, Invitado False and MantenimientoEnVigor True;
        ' setting Invitado to True removes the link at once, because its setter rebuilds the list.
        If miRegistrado AndAlso Not miInvitado AndAlso miMantenimientoEnVigor Then AgregarEnlace("Portal de clientes", miPortalClientes)
    End Sub

    Private Sub AgregarEnlace(ByVal Texto As String, ByVal Url As String)
        If String.IsNullOrEmpty(Url) Then Exit Sub
        ' New Uri throws for a relative or malformed string, and the exception passes out through
        ' whichever property setter called Mostrar.
        Dim enlace As New Hyperlink(New Run(Texto)) With {.NavigateUri = New Uri(Url)}
        ' This handler is what opens the link, passing the absolute URI to Process.Start.
        AddHandler enlace.RequestNavigate, Sub(s, e) Process.Start(e.Uri.AbsoluteUri)
        Enlaces.Children.Add(New TextBlock(enlace) With {.Margin = New Thickness(0, 4, 0, 4)})
    End Sub

End Class
