''' <summary>
''' Holds connection string values shared across the program and pulls the database name out of an
''' SQL connection string.
''' </summary>
Module modConnectionString

    Friend _cnMaster As String = ""
    Friend _cnSQLServer As Object = ""
    Friend _LocalDBServerCN As Object = "Data Source=(localdb)\v11.0;Integrated Security=true;AttachDbFileName="
    Friend _ServerCN As Object = ""

    Friend _gCN As String = "c:\MyDocumentsDatabases\MySampleDocuments.vdb4"

    Friend Function ExtractSqlDbNameFromConnectionString(ByVal sCnString As String) As String
        Dim iStart As Integer
        Dim sName As String = ""

        ExtractSqlDbNameFromConnectionString = ""
        iStart = 0
        iStart = InStr(sCnString, "Initial Catalog")
        If iStart > 0 Then
            ' For "Data Source=x;Initial Catalog = Sales;User ID=u", this keeps the text from the
            ' keyword onward. Removing the keyword and every "=" and then trimming leaves
            ' "Sales;User IDu", and the cut at the first ";" gives "Sales". If the keyword is
            ' absent, the result is "".
            sName = Mid(sCnString, iStart, Len(sCnString))
            sName = Replace(sName, "Initial Catalog", "")
            sName = Replace(sName, "=", "")
            sName = Trim(sName)
            iStart = InStr(sName, ";")
            If iStart > 0 Then
                sName = Mid(sName, 1, iStart - 1)
            End If
            ExtractSqlDbNameFromConnectionString = sName
        End If

    End Function

End Module
