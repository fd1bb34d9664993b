''' <summary>
''' Holds one enum that gives each application kind its own fixed integer value.
''' </summary>
Friend Module ModEnum

    Friend Enum TipoAplicacionIberPalia
        eIBERMASTER4D = 2015
        eIBER4D = 2014
        eCYBETRO4D = 2016
        eOTTOMATIC = 2017
        eIBER4CAD = 2018
        eIBERMASTER4CAD = 2019
    End Enum

End Module
