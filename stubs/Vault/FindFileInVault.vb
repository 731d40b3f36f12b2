' Stands in for the Vault search library (FindFileInVault.SearchForDrawing), which asks an
' Autodesk Vault server. Here a local folder stands for the vault: the folder named by the
' environment variable ELDEVO_VAULT holds the vault's files by file name (flat). Without it no
' vault is connected and every answer is the library's answer for a file or folder the vault does
' not hold. Only the members the code calls.
Namespace Global.FindFileInVault

    Public Class SearchForDrawing

        ''' <summary>The folder that stands for the vault, or Nothing.</summary>
        Private Shared ReadOnly Property VaultFolder As String
            Get
                Dim folder = Environment.GetEnvironmentVariable("ELDEVO_VAULT")
                If String.IsNullOrEmpty(folder) OrElse Not IO.Directory.Exists(folder) Then Return Nothing
                Return folder
            End Get
        End Property

        ''' <summary>The vault's copy of the file (it may not exist), or Nothing without a vault.</summary>
        Private Shared Function InVault(path As String) As String
            If VaultFolder Is Nothing OrElse String.IsNullOrEmpty(path) Then Return Nothing
            Return IO.Path.Combine(VaultFolder, IO.Path.GetFileName(path.Replace("\"c, IO.Path.DirectorySeparatorChar)))
        End Function

        Private Shared Function Held(path As String) As Boolean
            Dim v = InVault(path)
            Return v IsNot Nothing AndAlso IO.File.Exists(v)
        End Function

        ''' <summary>
        ''' mode 0: gets the latest version into the workspace and gives the path (Nothing when the
        ''' vault does not hold it); 1: the path when the vault holds it; 2 (check in) and 4 (add):
        ''' the workspace file is copied into the vault ("" = done); 6: "###" and the vault's copy
        ''' when held, else Nothing; 7: "" (nobody else has anything checked out).
        ''' </summary>
        Public Shared Function CheckIfFileExistInVault(path As String, mode As Integer, flag As Boolean, handler As Boolean, silent As Boolean) As String
            Select Case mode
                Case 0
                    If Not Held(path) Then Return Nothing
                    IO.File.Copy(InVault(path), path, True)
                    Return path
                Case 1
                    Return If(Held(path), path, Nothing)
                Case 2, 4
                    If InVault(path) Is Nothing OrElse Not IO.File.Exists(path) Then Return Nothing
                    IO.File.Copy(path, InVault(path), True)
                    Return ""
                Case 6
                    Return If(Held(path), "###" & InVault(path), Nothing)
                Case 7
                    Return ""
            End Select
            Return Nothing
        End Function

        ''' <summary>The folder when the vault holds a folder of that name, else Nothing.</summary>
        Public Shared Function CheckIfFolderExistInVault(path As String, mode As Integer, handler As Boolean) As String
            Dim v = InVault(path.TrimEnd("\"c, "/"c))
            If v Is Nothing OrElse Not IO.Directory.Exists(v) Then Return Nothing
            Return path
        End Function

        ''' <summary>
        ''' "IsNotInVault", or "&lt;revision&gt;-&lt;state&gt;-&lt;version&gt;-&lt;status&gt;" with the
        ''' status InVaultButNotOnDisk, MatchesLatestVaultVersion (the workspace file is as new as
        ''' the vault's) or MatchesOlderVaultVersion; the version is the vault copy's time stamp,
        ''' revision and state are empty (a folder has neither).
        ''' </summary>
        Public Shared Function CheckFileLifeCycleState(path As String, mode As Integer, handler As Boolean, silent As Boolean) As String
            If Not Held(path) Then Return "IsNotInVault"
            Dim vaultTime = IO.File.GetLastWriteTimeUtc(InVault(path))
            Dim status As String
            If Not IO.File.Exists(path) Then
                status = "InVaultButNotOnDisk"
            ElseIf IO.File.GetLastWriteTimeUtc(path) >= vaultTime Then
                status = "MatchesLatestVaultVersion"
            Else
                status = "MatchesOlderVaultVersion"
            End If
            Return "--" & vaultTime.ToString("yyyyMMddHHmmss") & "-" & status
        End Function

        ''' <summary>The ";"-list of the vault's drawings (.idw, .dwg) that name the file as a model,
        ''' each with its workspace path (beside the file).</summary>
        Public Shared Function WhereUsedFiles(path As String, handler As Boolean) As String
            If VaultFolder Is Nothing OrElse String.IsNullOrEmpty(path) Then Return ""
            Dim local = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim model As New Text.RegularExpressions.Regex("[""/\\]" & Text.RegularExpressions.Regex.Escape(IO.Path.GetFileName(local)) & """")
            Dim drawings = IO.Directory.GetFiles(VaultFolder).
                Where(Function(f) {".idw", ".dwg"}.Contains(IO.Path.GetExtension(f).ToLower()) AndAlso model.IsMatch(IO.File.ReadAllText(f))).
                Select(Function(f) IO.Path.Combine(IO.Path.GetDirectoryName(local), IO.Path.GetFileName(f)))
            Return String.Join(";", drawings.OrderBy(Function(f) f))
        End Function
    End Class

End Namespace
