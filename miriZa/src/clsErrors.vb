''' <summary>
''' Translates integer result codes from an order-request API into short English messages for
''' display or logging.
''' </summary>
Friend Class clsErrors
    ''' <summary>
    ''' A stateless lookup: each listed code maps to one fixed string, and the text is returned
    ''' rather than raised, so callers decide how to report it.
    ''' </summary>
    Friend Shared Function fApiOrderRequestToString(ByVal intErrorNo As Integer) As String
        Dim strErrorResult As String = ""

        ' Any code without a Case, including 0 and gaps such as -73 and -77 through -80, falls
        ' through, and the function returns an empty string.
        Select Case intErrorNo
            Case -4
                strErrorResult = "Sync Socket not connected"
            ' 18 is the only positive code listed, and the only one whose text reports submission
            ' rather than an error.
            Case 18
                strErrorResult = "order is submitted"
            Case -14
                strErrorResult = "Sending Message is empty"
            Case -15
                strErrorResult = "Error sending message - server socket is closed"
            ' -15 and -16 yield texts that differ only in the case of one letter.
            Case -16
                strErrorResult = "Error Sending message - server socket is closed"
            Case -17
                strErrorResult = "Root xml error"
            Case -19
                strErrorResult = "Attribute error"
            Case -20
                strErrorResult = "Length error in recieved message"
            Case -21
                strErrorResult = "Error recieved message"
            Case -22
                strErrorResult = "Lib is not inicialized"
            Case -55
                strErrorResult = "Only one function may be called"
            Case -63
                strErrorResult = "Unallocated structure - order"
            Case -64
                strErrorResult = "Unallocated structure - report"
            Case -65
                strErrorResult = "unknown action - order"
            Case -66
                strErrorResult = "Error in BitMask - order"
            Case -67
                strErrorResult = "Error in order - info in Txt"
            ' From -68 the BizMsgRej codes step through reasons 0 to 7, skipping -73, so -74 maps
            ' to reason 5; -81 maps to reason 18 and -82 to any other reason.
            Case -68
                strErrorResult = "BizMsgRej BizRejRsn: 0"
            Case -69
                strErrorResult = "BizMsgRej BizRejRsn: 1"
            Case -70
                strErrorResult = "BizMsgRej BizRejRsn: 2"
            Case -71
                strErrorResult = "BizMsgRej BizRejRsn: 3"
            Case -72
                strErrorResult = "BizMsgRej BizRejRsn: 4"
            Case -74
                strErrorResult = "BizMsgRej BizRejRsn: 5"
            Case -75
                strErrorResult = "BizMsgRej BizRejRsn: 6"
            Case -76
                strErrorResult = "BizMsgRej BizRejRsn: 7"
            Case -81
                strErrorResult = "BizMsgRej BizRejRsn: 18"
            Case -82
                strErrorResult = "BizMsgRej unknown BizRejRsn"
            Case -83
                strErrorResult = "Unknown status"
            Case -84
                strErrorResult = "Unknown ReqRejResn"
        End Select

        Return strErrorResult
    End Function

End Class
