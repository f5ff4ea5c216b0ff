''' <summary>
''' Shared fields, read directly by other classes, holding folder and file paths rooted at the
''' startup folder plus two date format strings.
''' </summary>
Friend Class clsConfig

    Friend Shared strDataPath As String = Application.StartupPath & "\data"
    Friend Shared strLogPath As String = Application.StartupPath & "\Log"
    Friend Shared strConfigPath As String = Application.StartupPath & "\Config"

    ''' <summary>
    ''' Shared initializers run in textual order, so strDataPath and strConfigPath must stay
    ''' declared above the fields built from them.
    ''' </summary>
    Friend Shared strSecuritiesFile As String = strDataPath & "\securities.xml"
    Friend Shared strTransactionsActivePath As String = Application.StartupPath & "\Transactions\Active"
    Friend Shared strTransactionsArchivePath As String = Application.StartupPath & "\Transactions\Archive"
    Friend Shared strOrderCancelConditionsPath As String = Application.StartupPath & "\Transactions\CancelConditions"
    Friend Shared strExecutorConfigFile As String = strConfigPath & "\Executor.xml"

    Friend Shared strLastSettingsFile As String = strConfigPath & "\LastSettings.xml"

    ''' <summary>
    ''' The digits after the date part are literal text, so any value formats to the start or end of
    ''' its day, whatever its time.
    ''' </summary>
    Friend Shared strDateFormat_00_00 As String = "yyyy-MM-dd 00:00:00"
    Friend Shared strDateFormat_23_59 As String = "yyyy-MM-dd 23:59:59"

End Class
