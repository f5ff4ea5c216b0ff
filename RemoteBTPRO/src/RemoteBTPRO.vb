''' <summary>
''' Turns each remote call into a local event: every f-method sets a default result, raises the
''' matching event with the arguments and ByRef result slots, and returns whatever the handlers left
''' there. The host process supplies all behaviour by handling these events, and the class keeps no
''' state of its own. RaiseEvent runs the handlers synchronously, so a handler must fill the ByRef
''' arguments before it returns. A handler that hands work to another thread must wait for that work
''' to finish. With several handlers attached, the last one to write a slot decides the result.
''' </summary>
Public Class RemoteBTPRO
    Inherits MarshalByRefObject
    Implements IRemoteBTPRO.IRemoteBTPRO
    ''' <summary>
    ''' Nothing gives the object an infinite lease. The published instance therefore stays alive
    ''' while the host runs, however long no client calls it.
    ''' </summary>
    Public Overrides Function InitializeLifetimeService() As Object

        Return Nothing
    End Function
    Public Event evtOrder(ByVal OrderParams As IRemoteBTPRO.IRemoteBTPRO.clsOrderParams, ByRef strErrorMessage As String, ByRef blnSuccess As Boolean) Implements IRemoteBTPRO.IRemoteBTPRO.evtOrder
    Public Function fNewOrder(ByVal OrderParams As IRemoteBTPRO.IRemoteBTPRO.clsOrderParams, ByRef strErrorMessage As String) As Boolean Implements IRemoteBTPRO.IRemoteBTPRO.fNewOrder
        ' blnSuccess starts False, so the call reports failure when no handler is attached or when
        ' a handler leaves it untouched.
        Dim blnSuccess As Boolean = False
        RaiseEvent evtOrder(OrderParams, strErrorMessage, blnSuccess)
        fNewOrder = blnSuccess
    End Function

    Public Event evtOrderCancel(ByVal intID As Long, ByRef strErrorMessage As String, ByRef blnSuccess As Boolean) Implements IRemoteBTPRO.IRemoteBTPRO.evtOrderCancel
    Public Function fOrderCancel(ByVal intID As Long, ByRef strErrorMessage As String) As Boolean Implements IRemoteBTPRO.IRemoteBTPRO.fOrderCancel
        Dim blnSuccess As Boolean = False
        RaiseEvent evtOrderCancel(intID, strErrorMessage, blnSuccess)
        fOrderCancel = blnSuccess
    End Function

    Public Event evtGetOrderStatus(ByVal intID As Long, ByRef intStatus As Integer, ByRef strErrorMessage As String) Implements IRemoteBTPRO.IRemoteBTPRO.evtGetOrderStatus
    Public Function fGetOrderStatus(ByVal intID As Long, ByRef strErrorMessage As String) As Integer Implements IRemoteBTPRO.IRemoteBTPRO.fGetOrderStatus
        ' -1 is the result when no handler sets the status.
        Dim intStatus As Integer = -1
        RaiseEvent evtGetOrderStatus(intID, intStatus, strErrorMessage)
        fGetOrderStatus = intStatus
    End Function

    Public Event evtFreeCash(ByVal strAccount As String, ByRef decCash As Decimal, ByRef strErrorMessage As String) Implements IRemoteBTPRO.IRemoteBTPRO.evtFreeCash
    Public Function fFreeCash(ByVal strAccount As String, ByRef strErrorMessage As String) As Decimal Implements IRemoteBTPRO.IRemoteBTPRO.fFreeCash
        Dim decCash As Decimal = 0
        RaiseEvent evtFreeCash(strAccount, decCash, strErrorMessage)
        fFreeCash = decCash
    End Function

    Public Event evtSecuritiesAmount(ByVal strName As String, ByRef intAmount As Integer, ByRef strErrorMessage As String) Implements IRemoteBTPRO.IRemoteBTPRO.evtSecuritiesAmount
    Public Function fSecuritiesAmount(ByVal strName As String, ByRef strErrorMessage As String) As Integer Implements IRemoteBTPRO.IRemoteBTPRO.fSecuritiesAmount
        Dim intAmount As Integer = 0
        RaiseEvent evtSecuritiesAmount(strName, intAmount, strErrorMessage)
        fSecuritiesAmount = intAmount
    End Function

    Public Event evtSecuritiesLockedAmount(ByVal strName As String, ByRef intLockedAmount As Integer, ByRef strErrorMessage As String) Implements IRemoteBTPRO.IRemoteBTPRO.evtSecuritiesLockedAmount
    Public Function fSecuritiesLockedAmount(ByVal strName As String, ByRef strErrorMessage As String) As Integer Implements IRemoteBTPRO.IRemoteBTPRO.fSecuritiesLockedAmount
        Dim intLockedAmount As Integer = 0
        RaiseEvent evtSecuritiesLockedAmount(strName, intLockedAmount, strErrorMessage)
        fSecuritiesLockedAmount = intLockedAmount
    End Function

    Public Event evtGetSecuritiesList(ByRef strSecuritiesList() As String) Implements IRemoteBTPRO.IRemoteBTPRO.evtGetSecuritiesList
    Public Function fGetSecuritiesList() As String() Implements IRemoteBTPRO.IRemoteBTPRO.fGetSecuritiesList
        ' strSecuritiesList(-1) is an empty array, and it is returned as is when no handler fills
        ' it.
        Dim strSecuritiesList(-1) As String
        RaiseEvent evtGetSecuritiesList(strSecuritiesList)
        fGetSecuritiesList = strSecuritiesList
    End Function

    Public Event evtGetOrdersActiveList(ByRef varOrdersList() As Object) Implements IRemoteBTPRO.IRemoteBTPRO.evtGetOrdersActiveList
    Public Function fGetOrdersActiveList() As Object() Implements IRemoteBTPRO.IRemoteBTPRO.fGetOrdersActiveList
        ' varOrdersList(0) holds one element, Nothing, and the caller gets that array when no
        ' handler replaces it; fGetOwnedSecuritiesList starts the same way.
        Dim varOrdersList(0) As Object
        RaiseEvent evtGetOrdersActiveList(varOrdersList)
        fGetOrdersActiveList = varOrdersList

    End Function

    Public Event evtGetOwnedSecuritiesList(ByRef varOwnedSecuritiesList() As Object) Implements IRemoteBTPRO.IRemoteBTPRO.evtGetOwnedSecuritiesList
    Public Function fGetOwnedSecuritiesList() As Object() Implements IRemoteBTPRO.IRemoteBTPRO.fGetOwnedSecuritiesList
        Dim varOwnedSecuritiesList(0) As Object
        RaiseEvent evtGetOwnedSecuritiesList(varOwnedSecuritiesList)
        fGetOwnedSecuritiesList = varOwnedSecuritiesList
    End Function
End Class
