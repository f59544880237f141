''' <summary>
''' Collects OLE DB provider names from the local registry through the WMI StdRegProv class.
''' GetAllProvider scans the class-ID keys under the classes-root hive.
''' </summary>
Module xls_Manager
    Function GetAllProvider() As List(Of String)
        Dim Liste As New List(Of String)

        Dim oTmp, oHost, oProv, oTxt, oV, oVal, oDword
        Dim strDebug
        Dim strPath As Object = "."
        oHost = GetObject("winmgmts:\\" & strPath & "\root\default:StdRegProv")

        oHost.enumKey(&H80000000, "CLSID", oProv)

        strDebug = ""
        For Each oV In oProv

            oTmp = "CLSID\" & oV
            oTxt = "OLEDB_SERVICES"
            ' A class-ID key is treated as a provider only when its OLEDB_SERVICES DWORD reads
            ' back with return code 0. The default value of its OLE DB Provider subkey is then
            ' added to the list.
            If (oHost.GetDWordValue(&H80000000, oTmp, oTxt, oDword) = 0) Then
                oHost.GetStringValue(&H80000000, oTmp, "", oVal)
                strDebug = strDebug & oVal & vbCrLf
                oHost.GetStringValue(&H80000000, oTmp & "\OLE DB Provider", "", oVal)
                strDebug = strDebug & " " & oVal & vbCrLf
                Liste.Add(oVal)
            End If
        Next

        Return Liste
    End Function

    Function GetDefualt_Provider() As String
        Dim Retuen_Prvoider As String

        Return Retuen_Prvoider

    End Function

End Module
