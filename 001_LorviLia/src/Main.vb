''' <summary>
''' Holds the settings the library shares: server address constants, day intervals between licence
''' and update checks, parallel arrays of bridge server URLs and keys with a current index, and the
''' licence type names. ServerUrl and UpdateServer read a per-user override from TormeLio\LorviLia
''' through RegistryWorker and fall back to the constants, and Helper.GetWebResult posts to
''' ServerUrl. Each property access is a fresh registry read, which also creates that key if it is
''' absent.
''' </summary>
Module Main
    Public Const SERVER_URL As String = "license-service.example"

    Public Const CHECK_LICENSE_DATEDIFF As Integer = 4
    Public Const CHECK_UPDATE_DATEDIFF As Integer = 1
    Public Const CHECK_LICENSE_DATEDIFF_MAX As Integer = 12

    Public Const UPDATE_SERVER As String = "http://updates.license-service.example/"

    Public BRIDGE_SERVER_URLs() As String = {"https://ldb.vendor-one.example/ldb.php", "https://ldb.vendor-two.example/ldb.php", "https://www.vendor-three.example/ldb.php", "https://www.vendor-one.example/ldb.php"}
    Public BRIDGE_SERVER_KEYS() As String = {"BRIDGE_KEY_PLACEHOLDER", "BRIDGE_KEY_PLACEHOLDER", "BRIDGE_KEY_PLACEHOLDER", "BRIDGE_KEY_PLACEHOLDER"}
    Public BRIDGE_SERVER_URL_ID As Integer = 0

    Public LicenseTypes() As String = {"Light", "Standard", "Extended", "Professional"}

    ''' <summary>
    ''' Adresse des Lizenzservers: die Einstellung SERVER_URL unter TormeLio\LorviLia, sonst SERVER_URL
    ''' </summary>
    Public ReadOnly Property ServerUrl As String
        Get
            Return New RegistryWorker("TormeLio\LorviLia").Read("SERVER_URL", SERVER_URL)
        End Get
    End Property
    ''' <summary>
    ''' Adresse des Updateservers: die Einstellung UPDATE_SERVER unter TormeLio\LorviLia, sonst UPDATE_SERVER
    ''' </summary>
    Public ReadOnly Property UpdateServer As String
        Get
            Return New RegistryWorker("TormeLio\LorviLia").Read("UPDATE_SERVER", UPDATE_SERVER)
        End Get
    End Property

End Module
