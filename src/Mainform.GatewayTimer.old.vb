' Drives a gateway session one step per timer tick by sending pipe-separated text commands for
' active_gateway over sck_bririro. Each tick sends at most one command, in the order stop, start,
' node discovery, then per-node queries, and function_code records which command was sent. This
' method never sets gateway_is_started or ready_for_next_node to True, so progress depends on
' those flags changing between ticks. When no step applies, it logs the outcome, resets the
' attempt count and stops the timer.
Imports System.Net.Sockets
Imports System.Text

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form


#Region "Variables and Objects"

#End Region


    Private Sub RefreshTimer_gateway_Tick(sender As Object, e As EventArgs) Handles RefreshTimer_gateway.Tick
        If Not gateway_is_stopped Then
            function_code = 2002
            gateway_is_stopped = False
            Dim sending_buffer As Byte() = Encoding.Default.GetBytes("stop_section" + "|" + active_gateway)
            sck_bririro.Send(sending_buffer, 0, sending_buffer.Length, SocketFlags.None)
            Return
        End If

        If Not gateway_is_started Then
            function_code = 2001
            Dim sending_buffer As Byte() = Encoding.Default.GetBytes("start_section" + "|" + active_gateway)
            sck_bririro.Send(sending_buffer, 0, sending_buffer.Length, SocketFlags.None)
            ' Clearing the count sends the next tick into node discovery.
            total_found_node = 0
            Return
        End If

        ' The limit check is inclusive, so starting from 0 with gateway_max_attemp of 3,
        ' update_node is sent four times.
        If total_found_node <= 0 And gateway_attemp <= gateway_max_attemp Then
            gateway_attemp += 1
            function_code = 2000
            Dim sending_buffer As Byte() = Encoding.Default.GetBytes("update_node" + "|" + active_gateway)
            sck_bririro.Send(sending_buffer, 0, sending_buffer.Length, SocketFlags.None)
            Return
        End If

        If total_found_node > 0 And gateway_attemp <= gateway_max_attemp And node_check < total_found_node Then
            If ready_for_next_node Then
                node_check += 1
                function_code = 2003
                ' node_check is incremented before sending, so the zero-based index goes out as
                ' two hex digits: node_check 10 becomes 11 and sends 0A.
                Dim sending_buffer As Byte() = Encoding.Default.GetBytes("gnd" + "|" + active_gateway + "|" + (node_check - 1).ToString("X2"))
                sck_bririro.Send(sending_buffer, 0, sending_buffer.Length, SocketFlags.None)
                Return
            End If
            ' The node has not answered, so the same index is resent and counts against
            ' gateway_max_attemp, which ends the loop if it never answers.
            ready_for_next_node = False

            gateway_attemp += 1

            function_code = 2003
            Dim sbuffer As Byte() = Encoding.Default.GetBytes("gnd" + "|" + active_gateway + "|" + (node_check - 1).ToString("X2"))
            sck_bririro.Send(sbuffer, 0, sbuffer.Length, SocketFlags.None)
            Return
        End If

        ' This branch does not return, so after resending index 00 the same tick still logs and
        ' stops the timer.
        If total_found_node = 1 AndAlso ready_for_next_node = False Then
            gateway_attemp += 1
            node_check += 1
            function_code = 2003
            Dim sbuffer As Byte() = Encoding.Default.GetBytes("gnd" + "|" + active_gateway + "|" + (0).ToString("X2"))
            sck_bririro.Send(sbuffer, 0, sbuffer.Length, SocketFlags.None)
        End If

        If gateway_attemp > gateway_max_attemp Then
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) + "Updating node attemp exceeds" + Space(1) + vbNewLine)
        End If

        If total_found_node <= 0 Then
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) + "No node is found" + Space(1) + vbNewLine)

        End If

        If tweeter_is_found Then
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) + "Tweeter is found" + Space(1) + vbNewLine)
            If index_gateway > 0 Then
                ' index_gateway is treated as one-based, with 0 meaning no row, and column 1 shows
                ' the found status.
                data_all_list(index_gateway - 1).Item(1).Text = IIf(tweeter_is_found = True, "Found", "Not Found")
            End If


        End If

        ' Resetting here gives the next timer run a full attempt budget.
        gateway_attemp = 0
        RefreshTimer_gateway.Stop()


    End Sub

End Class
