Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports GeomilMemo
Imports System.Management
Imports SpreadsheetLight
Imports System.Windows.Forms.DataVisualization.Charting


Partial Class Mainform
    Inherits System.Windows.Forms.Form


#Region "Refresh timer"
    ''' <summary>
    ''' Each tick does one step: stop the session, start it, poll update_node until nodes appear or
    ''' attempts run out, query nodes one per tick, then log the results and stop the timer.
    ''' </summary>
    Private Sub RefreshTimer_gateway_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer_gateway.Tick
        ' While the stopped flag stays False, every tick resends the stop request.
        If gateway_is_stopped = False Then
            function_code = 2002


            gateway_is_stopped = False
            Dim msg As Byte() = Encoding.Default.GetBytes("stop_section|" & active_gateway)
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)

        Else
            Try
                ' A start request clears the node count, so node polling begins from zero.
                If gateway_is_started = False Then
                    function_code = 2001

                    Dim msg As Byte() = Encoding.Default.GetBytes("start_section|" & active_gateway)
                    sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
                    total_found_node = 0
                Else
                    ' Attempts 0 through gateway_max_attemp all pass, so with a maximum of 3 four
                    ' update_node requests go out before a later tick falls through.
                    If total_found_node <= 0 And gateway_attemp <= gateway_max_attemp Then
                        gateway_attemp += 1
                        function_code = 2000

                        Dim msg As Byte() = Encoding.Default.GetBytes("update_node|" & active_gateway)
                        sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
                    Else

                        If total_found_node > 0 And gateway_attemp <= gateway_max_attemp And node_check < total_found_node Then
                            If ready_for_next_node = True Then
                                node_check += 1
                                function_code = 2003

                                ' The node index is sent as two hex digits: when node_check goes
                                ' from 10 to 11 the request ends in "|0A".
                                Dim msg As Byte() = Encoding.Default.GetBytes("gnd|" & active_gateway & "|" & (node_check - 1).ToString("X2"))
                                sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)


                            Else
                                ' When the previous node is not ready, the same index, node_check
                                ' minus one, is requested again.
                                ready_for_next_node = False
                                gateway_attemp += 1
                                function_code = 2003

                                Dim msg As Byte() = Encoding.Default.GetBytes("gnd|" & active_gateway & "|" & (node_check - 1).ToString("X2"))
                                sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
                            End If
                        Else
                            ' Reached when no nodes were found within the attempts or when
                            ' node_check has reached the node count.
                            If total_found_node = 1 Then
                                If ready_for_next_node = False Then
                                    gateway_attemp += 1
                                    node_check += 1
                                    function_code = 2003

                                    ' A gateway with a single node that is not ready gets one more
                                    ' query for index 00.
                                    Dim msg As Byte() = Encoding.Default.GetBytes("gnd|" & active_gateway & "|" & 0.ToString("X2"))
                                    sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
                                End If

                            End If
                            If gateway_attemp > gateway_max_attemp Then
                                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Updating node attemp exceeds" & Space(1) & vbCrLf)
                            End If
                            If total_found_node <= 0 Then
                                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "No node is found" & Space(1) & vbCrLf)
                            End If
                            If tweeter_is_found = True Then
                                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Tweeter is found" & Space(1) & vbCrLf)
                                ' An index_gateway of 0 skips the grid; otherwise row
                                ' index_gateway minus one, label 1, gets the text, which on this
                                ' path is always "Found".
                                If index_gateway > 0 Then
                                    data_all_list(index_gateway - 1)(1).Text = IIf(tweeter_is_found = True, "Found", "Not Found")
                                End If

                            End If
                            gateway_attemp = 0
                            ' Stopping the timer ends the sequence, and nothing in this method
                            ' starts it again.
                            RefreshTimer_gateway.Stop()

                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception, such as a failed Send, is only written to the console with the
                ' method name appended, and the timer keeps ticking, so the sequence goes on at
                ' the next tick.
                Console.WriteLine(ex.Message & "RefreshTimer_gateway_Tick")
            End Try
        End If
    End Sub
#End Region

End Class
