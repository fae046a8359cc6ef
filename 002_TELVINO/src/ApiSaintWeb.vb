''' <summary>
''' The company data that the cloud registration sends (ConexNube), read from the company's own
''' configuration row (SACONF) each time a property is read. A failed read shows the error and
''' gives Nothing.
''' </summary>
Module ApiSaintWeb
    ''' <summary>
    ''' Fiscal ID of the company; the cloud registration uses it as ID_Client.
    ''' </summary>
    Public ReadOnly Property Api_Rif As String
        Get
            Return VerCampoSaconf("RIF")
        End Get
    End Property
    Public ReadOnly Property Api_DescripEmp As String
        Get
            Return VerCampoSaconf("Descrip")
        End Get
    End Property
    Public ReadOnly Property Api_DirecEmp As String
        Get
            Return VerCampoSaconf("Direc1")
        End Get
    End Property
    Public ReadOnly Property Api_Telefono As String
        Get
            Return VerCampoSaconf("Telef")
        End Get
    End Property
    Public ReadOnly Property Api_Email As String
        Get
            Return VerCampoSaconf("Email")
        End Get
    End Property
End Module
