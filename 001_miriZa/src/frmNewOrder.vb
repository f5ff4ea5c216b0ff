Imports nol_wrapper
Imports System.Runtime.Remoting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmNewOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form releases its handle and child controls even if
        ' disposing the component container throws.
        Try
            ' Components are disposed only on an explicit Dispose call, not from the finalizer,
            ' because managed objects may already be finalized there. The field stays Nothing when
            ' the form has no designer components needing cleanup.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dim at class level declares Private fields, so unlike the controls above, these are
    ''' reachable only inside this class.
    ''' </summary>
    Dim _Security As clsSecurity
    Dim _Orders As clsOrders
    Dim _LastSettings As clsLastSettings
    Dim _arAccountData As nol_wrapper.clsNolWrapper.clsStatementCollection
    Dim _OrdersTypes As clsOrderTypes
    Dim _TimeInForceTypes As clsTimeInForceTypes
    ''' <summary>
    ''' Decimal keeps base-10 prices exact, so ten steps of 0.01 add up to exactly 0.10 with no
    ''' binary rounding drift.
    ''' </summary>
    Dim _decTrailingStopLvl As Decimal
    Dim _decPriceLimit As Decimal 'El precio figurado que se pone en los parámetros de TP y SL y que se arrastra al TS

#Region "Fonts, Brushes & Pens"

#Region "Brushes"

#End Region

#Region "Pens"

#End Region

#End Region

#Region "New Order Form handling"

#End Region

End Class
