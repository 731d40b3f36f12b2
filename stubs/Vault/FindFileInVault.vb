' Stands in for the Vault search library (FindFileInVault.SearchForDrawing), which asks an
' Autodesk Vault server. No Vault server is connected here, so every answer is the library's
' answer for a file or folder the vault does not hold. Only the members the code calls.
Namespace Global.FindFileInVault

    Public Class SearchForDrawing

        ''' <summary>mode 0/1/6/7: the local path once the file is in the workspace, a status, or
        ''' Nothing when the vault does not hold it (always here); mode 2 (check in) and 4 (add)
        ''' have nothing to act on.</summary>
        Public Shared Function CheckIfFileExistInVault(path As String, mode As Integer, flag As Boolean, handler As Boolean, silent As Boolean) As String
            Return Nothing
        End Function

        ''' <summary>Nothing: the folder is not in the vault.</summary>
        Public Shared Function CheckIfFolderExistInVault(path As String, mode As Integer, handler As Boolean) As String
            Return Nothing
        End Function

        ''' <summary>"IsNotInVault" for every file.</summary>
        Public Shared Function CheckFileLifeCycleState(path As String, mode As Integer, handler As Boolean, silent As Boolean) As String
            Return "IsNotInVault"
        End Function

        ''' <summary>The ";"-list of drawings using the file: empty, no vault holds any.</summary>
        Public Shared Function WhereUsedFiles(path As String, handler As Boolean) As String
            Return ""
        End Function
    End Class

End Namespace
