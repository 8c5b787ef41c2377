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

End Module
