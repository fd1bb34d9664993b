''' <summary>
''' Datos del usuario; XmlSerializer la guarda como InformacionUsuario.xml.
''' </summary>
Public Class clsInformacionUsuario

    ''' <summary>
    ''' Holds the user's details; XmlSerializer writes and reads each public property as an element
    ''' of the same name.
    ''' </summary>
    Public Property eMail As String
    Public Property Contacto As String
    Public Property Empresa As String
    Public Property Pais As String

    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor; without it reading
    ''' InformacionUsuario.xml throws, and the callers report False.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal eMail As String, ByVal Contacto As String, ByVal Empresa As String, ByVal Pais As String)
        Me.eMail = eMail
        Me.Contacto = Contacto
        Me.Empresa = Empresa
        Me.Pais = Pais
    End Sub

End Class
