' Tracks live stock orders by order number and turns each order-status message into a display
' status. UpdateStatus is the only public entry point. It starts tracking an order on INPUT_OK or
' MODIFY_OK while quantity is outstanding, and accumulates reduced and done quantities from later
' messages. It overwrites the caller's quantity and price strings with those running totals and
' stops tracking the order once it is done or cancelled. The private helpers each look an order up
' by number and report a missing one with False or 0.
Option Explicit On
Imports System.Web.Services

Public Class clsStkOrders
    Private Const DN_PRICE_NOT_UNIQUE_MSG As String = "10047:STOCK ORDER - EXECUTED AT DIFFERENT PRICE, PREVENT TO SHOW. (C," & _
    "SELL,ACB,01,123,011003,100.00,100.00)"

    ''' <summary>
    ''' Maps order number to clsStkOrder; entries exist only between an input/modify acknowledgement
    ''' and a final done or cancel message.
    ''' </summary>
    Private outstandingOrders As New Hashtable

    ''' <summary>
    ''' Running totals per order; lastDnPrice holds the weighted-average done price as text.
    ''' </summary>
    Private Class clsStkOrder
        Public orderNo As String
        Public orderRef As String
        Public totalDnQty As Integer
        Public totalRdQty As Integer
        Public orderQty As Integer
        Public lastDnPrice As String

        Public Sub New(ByVal ordNo As String, ByVal ordRef As String, ByVal ordQty As Integer)
            orderNo = ordNo
            orderRef = ordRef
            totalDnQty = 0
            orderQty = ordQty
            ' Starting at "0" lets the first CDec in UpdateDoneQtyPrice parse cleanly; with
            ' totalDnQty at 0 the first fill's price becomes the average.
            lastDnPrice = CStr(0)
        End Sub
    End Class

    Private Function Add(ByVal ordNo As String, ByVal ordRef As String, ByVal ordQty As Integer) As Boolean
        Dim aOrder As New clsStkOrder(ordNo, ordRef, ordQty)

        ' An order already tracked is left untouched, so a later MODIFY_OK does not reset its
        ' accumulated totals or quantity.
        If Not outstandingOrders.ContainsKey(ordNo) Then
            outstandingOrders.Add(ordNo, aOrder)
            Return True
        Else
            Return False
        End If
    End Function

    Private Function UpdateDoneQtyPrice(ByVal ordNo As String, ByVal dnQty As Integer, ByVal dnPrice As String) As Boolean
        Dim aOrder As clsStkOrder

        If outstandingOrders.ContainsKey(ordNo) Then
            aOrder = CType(outstandingOrders.Item(ordNo), clsStkOrder)
            ' Weighted average taken before the total grows. For example, 100 done at 10.00 then
            ' 200 at 10.30 gives (1000 + 2060) / 300 = 10.20. UpdateStatus calls it only with a
            ' nonzero dnQty.
            aOrder.lastDnPrice = CStr(((CDec(aOrder.lastDnPrice) * aOrder.totalDnQty) + (CDec(dnPrice) * dnQty)) / (aOrder.totalDnQty + dnQty))
            ' Runs after the average so the old total weights the old price.
            aOrder.totalDnQty += dnQty
            Return True
        Else
            Return False
        End If
    End Function

    Private Function UpdateTotReduceQty(ByVal ordNo As String, ByVal reduceQty As Integer) As Boolean
        Dim aOrder As clsStkOrder

        If outstandingOrders.ContainsKey(ordNo) Then
            aOrder = CType(outstandingOrders.Item(ordNo), clsStkOrder)
            ' Reductions add up across messages, e.g. 100 then 200 gives 300.
            aOrder.totalRdQty += reduceQty
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The ByRef outputs are written only when the order is found; otherwise they keep the values
    ''' passed in.
    ''' </summary>
    Private Function GetTotalQtyPrice(ByVal ordNo As String, ByRef totDnQty As Integer, ByRef totRdQty As Integer, ByRef inputQty As Integer, ByRef dnPrice As String) As Boolean
        Dim aOrder As clsStkOrder

        If outstandingOrders.ContainsKey(ordNo) Then
            aOrder = CType(outstandingOrders.Item(ordNo), clsStkOrder)
            totDnQty = aOrder.totalDnQty
            totRdQty = aOrder.totalRdQty
            inputQty = aOrder.orderQty
            dnPrice = aOrder.lastDnPrice
            Return True
        Else
            Return False
        End If

    End Function

    Private Function GetTotalDoneQty(ByVal ordNo As String) As Integer
        Dim aOrder As clsStkOrder

        If outstandingOrders.ContainsKey(ordNo) Then
            aOrder = CType(outstandingOrders.Item(ordNo), clsStkOrder)
            Return aOrder.totalDnQty
        Else
            ' An untracked order reads as nothing done.
            Return 0
        End If

    End Function

    Private Function Remove(ByVal ordNo As String) As Boolean
        Dim aOrder As clsStkOrder

        If outstandingOrders.ContainsKey(ordNo) Then
            aOrder = CType(outstandingOrders.Item(ordNo), clsStkOrder)

            outstandingOrders.Remove(ordNo)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Branches are tried in order and only the first match runs, so PENDING or RECEIVE_OK wins
    ''' regardless of quantities. No branch matches an unlisted ordGp with no outstanding or final
    ''' fill, and then status keeps the value the caller passed. The ByRef string arguments are
    ''' converted to numbers for the helpers and back to strings on return.
    ''' </summary>
    Public Overridable Sub UpdateStatus(ByVal ordNo As String, _
                                    ByVal ordRef As String, _
                                    ByVal ordGp As String, _
                                    ByVal outQty As String, _
                                    ByVal ordProg As String, _
                                    ByRef status As String, _
                                    ByRef qty As String, _
                                    ByRef dnQty As String, _
                                    ByRef dnPrc As String, _
                                    ByRef redQty As String)

        If ordGp = "PENDING" OrElse ordGp = ("RECEIVE_OK") Then ' No outstanding
            status = "PENDING"
        ElseIf CDbl(outQty) > 0 Then ' no outstanding > 0
            status = "OUTSTANDING"
            If ordGp = "INPUT_OK" OrElse ordGp = "MODIFY_OK" Then
                ' The caller's qty becomes the stored order quantity.
                Add(ordNo, ordRef, CInt(qty))
            Else ' OK_DN case
                ' Reduction takes precedence: a message with both redQty and dnQty set records
                ' only the reduction.
                If CInt(redQty) > 0 Then ' reduce case
                    UpdateTotReduceQty(ordNo, CInt(redQty))
                ElseIf CInt(dnQty) <> 0 Then
                    UpdateDoneQtyPrice(ordNo, CInt(dnQty), dnPrc) 'Trd Confirm only
                End If
                ' Replaces dnQty, redQty, qty and dnPrc with the order's running totals; for an
                ' untracked order they pass through unchanged.
                GetTotalQtyPrice(ordNo, dnQty, redQty, qty, dnPrc)
            End If
        ElseIf CDbl(dnQty) > 0 AndAlso ordProg = "F" Then
            status = "DONE"
            ' For an untracked order the status is still DONE, but the caller's quantity and price
            ' pass through unchanged.
            If UpdateDoneQtyPrice(ordNo, CInt(dnQty), dnPrc) Then
                GetTotalQtyPrice(ordNo, dnQty, redQty, qty, dnPrc)
                Remove(ordNo)
            End If
        ElseIf ordGp = "REJECT" Then 'new rejection
            status = "REJECTED"
        ElseIf ordGp = "CANCEL_RJ" Then
            status = "REJECTED"
        ElseIf (ordGp = "CANCEL_OK" OrElse ordGp = "MODIFY_OC") Then 'OK_CN/BCN case
            If CInt(redQty) > 0 Then ' reduce case
                UpdateTotReduceQty(ordNo, CInt(redQty))
            End If
            ' After this call dnQty holds the total done, so an order of 1000 with 400 filled
            ' before the cancel reports DONE rather than CANCELLED.
            GetTotalQtyPrice(ordNo, dnQty, redQty, qty, dnPrc)
            If CDbl(dnQty) > 0 Then ' remainder is fully filled, bypass reduce case for fully filled
                status = "DONE"
            Else
                status = "CANCELLED"
            End If
            ' The order stops being tracked whichever status was chosen.
            Remove(ordNo)
        ElseIf ordGp = "MODIFY_RJ" Then
            ' Unlike a cancel, a rejected modification leaves the order tracked with its totals
            ' intact.
            status = "REJECTED"
        End If
     
    End Sub
End Class
