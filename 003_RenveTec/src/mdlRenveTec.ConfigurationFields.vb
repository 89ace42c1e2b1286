' Names the settings read from the XML configuration as members of one enum inside a partial
' module. Members get integer values from zero in declaration order, so inserting or reordering
' members shifts the value of every member after them.
Option Strict On

Partial Module mdlRenveTec
#Region "GetXMLConfiguration"
    Public Enum XMLConfigurationFields
        SQLCEDatabase
        ConnectionStringCE
        SQLCEAgentURL
        IXRORIOWebServicesURL
        ErrorTextFile
        SQLSAPWD
        SQLDB_IXRORIO
        SQLDB_SMS
        SQLSRV
        SQLUser
        DisableScanner
        TerminalNo
        DeliveryFastMode
        FullCarcassMode
        CarcassDeliveryTrueWeight
        ScannerType
        DeviceMode
        ScreenFactor
        EANCompany
        DownloadMSA
        DisableCartonCount
        SQLPort
        IgnorPrefix
        CustomCodeEnable
        CustomCodeLength
        EnableReceiveBatch
        BatchPromptAlways
        BatchEnableSastekBarcode
        BatchSastekBarcodeWeightLoss
        PriceEmbeddedBarcodeFormat
        ScreenWideFormat
        Customise
    End Enum
#End Region
End Module
