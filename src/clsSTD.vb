Public Class clsSTD
    ''' <summary>
    ''' What the next instrument reply answers, so frmMain.DataReceived can route it.
    ''' </summary>
    Public Enum Requests
        CHECKCONNECTSTA = 1
        INSTRUMENTIDENTITY = 2
        CONTINUOUSMEASUREMENT = 3
        CONTINUOUSCALCMSUREMENT = 4
        GETPOWERMEAS = 5
    End Enum
End Class
