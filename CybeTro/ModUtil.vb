Imports SolidWorks.Interop.sldworks

''' <summary>
''' What ConnectToSW learns, kept for the task pane, and the helpers of AuxiliarMireZo.
''' </summary>
Friend Module ModUtil
    ''' <summary>
    ''' These values are Nothing or False until ConnectToSW sets them; ContenedorPanelTareas copies
    ''' them when it is built, so later changes do not reach an existing panel.
    ''' </summary>
    Friend SolidWorksApp As SldWorks
    Friend VersionMireZomatica As String
    Friend Email As String
    Friend Registrado As Boolean
    Friend InformadoEmail As Boolean
    Friend MantenimientoEnVigor As Boolean
    Friend VersionSW As String
    Friend NumSerieSW As String

    ''' <summary>
    ''' Forwards to AuxiliarMireZo, which logs the missing key but shows no message box.
    ''' </summary>
    Friend Function DamePathAplicacion() As String
        Return AuxiliarMireZo.DamePathAplicacion()
    End Function

    Friend Sub EscribirLog(ByVal PathLog As String, ByVal Mensaje As String)
        AuxiliarMireZo.EscribirLog(PathLog, Mensaje)
    End Sub

    Friend Function DameNumeroSerieSW() As String
        Return AuxiliarMireZo.DameNumeroSerieSW()
    End Function
End Module
