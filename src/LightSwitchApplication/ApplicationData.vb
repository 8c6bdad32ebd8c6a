Namespace LightSwitchApplication
    ''' <summary>
    ''' The ApplicationData data source. Its data service is ApplicationDataService, whose
    ''' access handlers the host asks.
    ''' </summary>
    Public Class ApplicationData
        Implements Microsoft.LightSwitch.IDataService
    End Class

    Partial Public Class ApplicationDataService
        Inherits ApplicationData
    End Class
End Namespace
