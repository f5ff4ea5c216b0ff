''' <summary>
''' Points clsConfig's paths, once per test run, at a fresh temporary folder, as the program's own
''' folders would be.
''' </summary>
Friend Module TestFolders
    ''' <summary>
    ''' The root of this run's folders; it is Nothing until the first call and then stays fixed for
    ''' the rest of the run.
    ''' </summary>
    Private strRoot As String

    Friend Function fUseTempFolders() As String
        ' Later calls return the same root without touching the paths, so every test in the run
        ' shares these folders and their files.
        If strRoot IsNot Nothing Then Return strRoot
        ' A new GUID in N format, 32 hex digits without hyphens, gives each run its own root under
        ' miriZa.Tests in the temp folder.
        strRoot = IO.Path.Combine(IO.Path.GetTempPath(), "miriZa.Tests", Guid.NewGuid().ToString("N"))
        clsConfig.strDataPath = IO.Path.Combine(strRoot, "data")
        clsConfig.strConfigPath = IO.Path.Combine(strRoot, "Config")
        clsConfig.strLogPath = IO.Path.Combine(strRoot, "Log")
        clsConfig.strSecuritiesFile = IO.Path.Combine(clsConfig.strDataPath, "securities.xml")
        clsConfig.strTransactionsActivePath = IO.Path.Combine(strRoot, "Active")
        clsConfig.strTransactionsArchivePath = IO.Path.Combine(strRoot, "Archive")
        clsConfig.strOrderCancelConditionsPath = IO.Path.Combine(strRoot, "CancelConditions")
        clsConfig.strExecutorConfigFile = IO.Path.Combine(clsConfig.strConfigPath, "Executor.xml")
        clsConfig.strLastSettingsFile = IO.Path.Combine(clsConfig.strConfigPath, "LastSettings.xml")
        ' Only the folders are created, and CreateDirectory does nothing for ones that already
        ' exist; the securities, executor and settings files are only set as paths.
        For Each strPath As String In {clsConfig.strDataPath, clsConfig.strConfigPath, clsConfig.strLogPath, clsConfig.strTransactionsActivePath, clsConfig.strTransactionsArchivePath, clsConfig.strOrderCancelConditionsPath}
            IO.Directory.CreateDirectory(strPath)
        Next
        Return strRoot
    End Function
End Module
