''' <summary>
''' Una aplicación del catálogo (ListaAplicaciones.xml es una List(Of Aplicacion) serializada).
''' Se ordena por NombreAplicacion.
''' </summary>
Public Class Aplicacion
    Implements IComparable(Of Aplicacion)

    Public Property NombreAplicacion As String
    Public Property Extension As String
    Public Property VersionAplicacion As String
    Public Property Tipo As String
    Public Property Producto As String
    Public Property Descripcion As String
    Public Property UsoNone As Integer
    Public Property UsoPart As Integer
    Public Property UsoAsm As Integer
    Public Property UsoDrw As Integer
    Public Property Icono As Integer

    Public Function CompareTo(other As Aplicacion) As Integer Implements IComparable(Of Aplicacion).CompareTo
        ' Case is ignored under the current culture, so "abc" sorts before "ABD" and "Abc" ties
        ' with "abc"; a Nothing name sorts before any other name, and two Nothing names tie.
        Return String.Compare(NombreAplicacion, other.NombreAplicacion, StringComparison.CurrentCultureIgnoreCase)
    End Function

End Class
