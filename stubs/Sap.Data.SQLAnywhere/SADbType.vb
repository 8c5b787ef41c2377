' Stand-in for SAP's SQL Anywhere ADO.NET provider (Sap.Data.SQLAnywhere): the SADbType values the code names.
' The stand-in hands every command on to SQLite (Mono.Data.Sqlite); see SACommand.vb.
Public Enum SADbType
    BigInt
    Bit
    [Date]
    DateTime
    [Double]
    Int32
    [Integer]
    SmallInt
    Time
    TimeStamp
    VarChar
End Enum
