' Handles three DDE trade commands: reducing a local futures order, withdrawing a foreign futures
' order and amending a stock order. Each handler turns the parameter array into a hash and checks,
' in order, trade login, product permission and the relevant account ID. It then validates its
' parameters and calls a helper that forwards the request to a DDESws service call. Every outcome
' goes back through Response as the command ID, COMMAND_SUCCESS or COMMAND_FAIL, a reason code,
' and either the echoed fields or the original value, all joined by DELIMITER.
Partial Module modDDECmdProceed
#Region "Trade - local futures"
    Private Sub DDE_REDUCETORRITO(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)

        Dim param_hash As Hashtable = mapParamToHash(param)

        ' The guards run in a fixed order, and the first one that fails sends its reason and
        ' exits, so an unlogged request reports NOT_LOGIN even when it also lacks permission.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If Not haveTorriTo Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_LOCAL_FUTURES_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If FATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        ' Both keys must be present, or the request fails with INVALID_PARAM. Their contents are
        ' checked only further down.
        If param_hash.ContainsKey("OrderNo") And param_hash.ContainsKey("Qty") Then

            Dim OrderNo As String = param_hash.Item("OrderNo")
            Dim Qty As String = param_hash.Item("Qty")

            'On the test server the order is looked up and its remaining quantity is reduced
            If TORRITO_Test_Server Then
                If OrderNo <> "" Then

                    Try


                        ' If the lookup or conversion throws, for example on an unknown or
                        ' non-numeric OrderNo, the exception is swallowed and the caller's Qty is
                        ' kept.
                        Dim order As clsFutOrders = clsFutOrders.outList(CLng(OrderNo))


                        Dim iReduceQty As Long = order.orderQuantity - order.partialQuantity

                        Qty = CStr(iReduceQty)

                    Catch ex As Exception

                    End Try

                End If
            End If

            If OrderNo = "" Or Qty = "" Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            ElseIf Not IsNumeric(OrderNo) Or Not IsNumeric(Qty) Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            ElseIf CInt(Qty) < 1 Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_REDUCE_QUANTITY" & DELIMITER & value)
            Else
                ' The string arguments are converted implicitly to the Long parameters of
                ' cancelTorriToOrder.
                Dim result As String = cancelTorriToOrder(OrderNo, Qty, FATSUserID)

                ' The reply is split on DELIMITER by first mapping it to Chr(4). Field 1 is a
                ' status where 1 means success, and field 2 carries the failure reason that is
                ' passed back to the caller.
                Dim result_a As String = result.Replace(DELIMITER, Chr(4))
                Dim arrResult() As String = result_a.Split(Chr(4))

                If CInt(arrResult(1)) = 1 Then
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS" & DELIMITER & "ORDER_RECUCED" & DELIMITER & "OrderNo=" & OrderNo & DELIMITER & "Qty=" & Qty)
                Else
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & arrResult(2) & DELIMITER & value)
                End If

            End If

        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If

    End Sub

    ''' <summary>
    ''' Selects the GFATS call on the test server and the FATS call otherwise, and returns the
    ''' service's delimited reply unparsed. Both calls use the global FATSUserID.
    ''' </summary>
    Private Function cancelTorriToOrder(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String) As String

        Dim result As String = ""


        If TORRITO_Test_Server Then

            result = DDESws.GFATS_ReduceOrder_DDE(CLng(order_no), CInt(reduceQty), FATSUserID)
        Else
            result = DDESws.FATS_ReduceOrder_DDE(CLng(order_no), CInt(reduceQty), FATSUserID)
        End If

        Return result

    End Function

#End Region

#Region "Trade - foreign futures"
    ''' <summary>
    ''' Follows the same guard order as the local futures handler but needs only OrderNo, and there
    ''' is no test-server branch.
    ''' </summary>
    Private Sub DDE_WITHDRAWFFUTURES(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)

        Dim param_hash As Hashtable = mapParamToHash(param)

        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If Not haveFFutures Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_FOREIGN_FUTURES_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If


        If FATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        If param_hash.ContainsKey("OrderNo") Then
            Dim OrderNo As String = param_hash.Item("OrderNo")

            If OrderNo = "" Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            ElseIf Not IsNumeric(OrderNo) Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            Else
                Dim result As String = withdrawFFuturesOrder(CLng(OrderNo), FATSUserID)
                If result = "STATUS_OK" Then
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS" & DELIMITER & "ORDER_WITHDRAW" & DELIMITER & "OrderNo=" & OrderNo)
                Else
                    ' On failure, the reason code returned by withdrawFFuturesOrder is used
                    ' directly as the reason field.
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & result & DELIMITER & value)
                End If
            End If
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If

    End Sub

    ''' <summary>
    ''' Maps a service return of -1 to REDUCE_ORDER_FAIL and any other value to STATUS_OK. Any
    ''' exception, including CInt overflow for order numbers beyond Integer range, also yields
    ''' REDUCE_ORDER_FAIL.
    ''' </summary>
    Private Function withdrawFFuturesOrder(ByVal order_no As Long, ByVal withdrawby As String) As String
        Try
            Dim iResult As Integer
            iResult = DDESws.FFATS_FFWithdrawOrder_DDE(withdrawby, CInt(order_no)) ' -1 fail

            If iResult = -1 Then
                Return "REDUCE_ORDER_FAIL"
            Else
                Return "STATUS_OK"
            End If

        Catch ex As Exception
            Return "REDUCE_ORDER_FAIL"
        End Try

    End Function

#End Region

#Region "Trade - stocks"
    Private Sub DDE_MODIFYSTOCK(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)

        Dim param_hash As Hashtable = mapParamToHash(param)

        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If Not haveStock Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If SATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If


        ' All three keys must be present. Empty or non-numeric values are then rejected with
        ' INVALID_PARAM before any service call.
        If param_hash.ContainsKey("OrderNo") And param_hash.ContainsKey("Qty") And param_hash.ContainsKey("Price") Then

            Dim OrderNo As String = param_hash.Item("OrderNo")
            Dim Qty As String = param_hash.Item("Qty")
            Dim Price As String = param_hash.Item("Price")


            If OrderNo = "" Or Qty = "" Or Price = "" Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            ElseIf Not IsNumeric(OrderNo) Or Not IsNumeric(Qty) Or Not IsNumeric(Price) Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            Else
                Dim result As String = amendStockOrder(OrderNo, Qty, Price)
                If result = "STATUS_OK" Then
                    ' The echoed Qty is normalised through CLng, so "05" becomes "5" and "2.5"
                    ' becomes "2" under banker's rounding. Price is echoed exactly as supplied.
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS" & DELIMITER & "ORDER_MODIFIED" & DELIMITER & "OrderNo=" & OrderNo & DELIMITER & "Qty=" & CStr(CLng(Qty)) & DELIMITER & "Price=" & Price)
                Else
                    ' Any reply other than STATUS_OK is reported as MODIFY_FAIL, and the service's
                    ' own text is dropped.
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "MODIFY_FAIL" & DELIMITER & value)
                End If
            End If

        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If

    End Sub

    ''' <summary>
    ''' Converts the strings to the service's numeric types and passes SATSUserID and the fixed tag
    ''' "EX.RT". The service's reply is returned unchanged for the caller to compare against
    ''' STATUS_OK.
    ''' </summary>
    Private Function amendStockOrder(ByVal OrderNo As String, ByVal Qty As String, ByVal Price As String) As String

        Dim qty_temp As Long = CLng(Qty)

        Dim iResult As String = DDESws.SATS_ModifyOrder_DDE(CLng(OrderNo), CDbl(Price), qty_temp, SATSUserID, "EX.RT")

        Return iResult
    End Function


#End Region

End Module
