''' <summary>
''' Shares one resource manager reading ControlPanelTareas's localized resources.
''' </summary>
Friend Module ModUtil
    Friend resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(ControlPanelTareas))
End Module
