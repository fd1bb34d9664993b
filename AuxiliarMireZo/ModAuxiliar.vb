Imports Microsoft.Win32

''' <summary>
''' Helpers the add-in and the task pane call unqualified.
''' </summary>
Public Module ModAuxiliar

    Private Function LeeValorREG_HKLM(ByVal Clave As String, ByVal SubClave As String, ByRef Valor As String) As Boolean
        Using myRegistryKey As RegistryKey = Registry.LocalMachine.OpenSubKey(Clave, False)
            If myRegistryKey Is Nothing Then Return False
            Dim strValor As Object = myRegistryKey.GetValue(SubClave)
            If strValor Is Nothing Then Return False
            Valor = CStr(strValor)
            Return True
        End Using
    End Function

    ''' <summary>
    ''' The install folder (HKLM SOFTWARE\SYVANIX\CybeTro "PathCybeTro") with a trailing "\";
    ''' "" and a log line when the key is missing.
    ''' </summary>
    Public Function DamePathAplicacion() As String
        Dim strValor As String = ""
        If LeeValorREG_HKLM("SOFTWARE\SYVANIX\CybeTro", "PathCybeTro", strValor) Then
            If Not (strValor.EndsWith("\")) Then strValor = strValor & "\"
            Return strValor
        End If
        EscribirLog(IO.Path.Combine(IO.Path.GetTempPath(), "CybeTro.log"), "Falta en el registro la clave de la carpeta de instalación de CybeTro")
        Return ""
    End Function

    ''' <summary>
    ''' Appends to PathLog only while HKLM SOFTWARE\SYVANIX\CybeTro "EscribirTraza" is "1".
    ''' </summary>
    Public Sub EscribirLog(ByVal PathLog As String, ByVal Mensaje As String)
        Dim Escribir As String = ""
        LeeValorREG_HKLM("SOFTWARE\SYVANIX\CybeTro", "EscribirTraza", Escribir)
        If Escribir <> "1" Then Exit Sub
        Try
            IO.File.AppendAllText(PathLog, Now.ToString() & " " & Mensaje & vbNewLine)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The SolidWorks serial number, cut to 16 characters (19 when it holds spaces).
    ''' </summary>
    Public Function DameNumeroSerieSW() As String
        Dim strValor As String = ""
        If Not LeeValorREG_HKLM("SOFTWARE\SolidWorks\Security", "Serial Number", strValor) Then
            LeeValorREG_HKLM("SOFTWARE\SolidWorks\Licenses\Serial Numbers", "SolidWorks", strValor)
        End If
        If strValor.Replace(" ", "").Length > 16 Then
            strValor = strValor.Substring(0, If(strValor.IndexOf(" ") >= 0, 19, 16))
        End If
        Return strValor
    End Function

End Module
