''' <summary>
''' Selects which ADO.NET provider family a parameter is built for.
''' </summary>
Public Enum EnumProviders As Integer
    SQLClient = 0
    OLEDB = 1
End Enum
