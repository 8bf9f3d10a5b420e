Imports System.ServiceProcess
Imports System.Threading
Imports System.IO.Ports
Imports System.Text
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Math
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports DocumentFormat.OpenXml.Drawing
Imports System.Windows.Forms.DataVisualization.Charting
Imports DocumentFormat.OpenXml.Bibliography
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.InkML
Imports System.Net.Mime.MediaTypeNames
Imports System.Threading.Thread
Imports SpreadsheetLight
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Data.SqlTypes
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports GeomilMemo
Imports System.Drawing.Design
Imports System.Drawing.Graphics
Imports System.Drawing.Region

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Nothing is sent unless the user answers Yes.
    ''' </summary>
    Private Sub Disable_BMS_load(sender As Object, e As EventArgs)

        If MessageBox.Show("Are sure to disable BMS load?", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then

            Stopbutton()

            function_code = 801

            ' The clicked control's Name is parsed with Val and then used as an index into
            ' print_list. Val reads leading digits, so a name of "3" or "3abc" selects entry 3,
            ' and a name that starts with letters gives 0.
            Dim Button_name As Double = Val(sender.name)

            Dim Message As Byte() = Encoding.Default.GetBytes("disabled_load|" + print_list(Button_name).ToString)
            sck_bririro.Send(Message, 0, Message.Length, SocketFlags.None)

        Else


        End If


    End Sub


    ''' <summary>
    ''' Sends the same frame shape as Disable_BMS_load, but with the "enabled_load" verb and without
    ''' asking for confirmation.
    ''' </summary>
    Private Sub Enable_BMS_load(sender As Object, e As EventArgs)

        Stopbutton()

        function_code = 801

        Dim Button_name As Double = Val(sender.name)

        Dim Message As Byte() = Encoding.Default.GetBytes("enabled_load|" + print_list(Button_name).ToString)
        sck_bririro.Send(Message, 0, Message.Length, SocketFlags.None)

    End Sub


    ''' <summary>
    ''' Each pair of hex digits becomes one byte, stored in text order. BitConverter reads the bytes
    ''' in machine order, so on little-endian Windows "0000803F" gives 00 00 80 3F, which is 1.0.
    ''' Fewer than 8 digits leave the trailing bytes zero, and an odd final digit is ignored. More
    ''' than 8 digits or a bad digit end in NaN.
    ''' </summary>
    Private Function ConvertHexToSingle(hexValue As String) As Single
        Try
            Dim x As Integer = 0
            Dim bytes As Byte() = New Byte(3) {}
            For i As Integer = 0 To hexValue.Length - 2 Step 2
                bytes(x) = Byte.Parse(hexValue.Substring(i, 2), NumberStyles.HexNumber)
                x += 1
            Next
            Return BitConverter.ToSingle(bytes, 0)
        Catch ex As Exception
        End Try
        Return Single.NaN
    End Function

    ''' <summary>
    ''' Each hex digit is expanded to exactly 4 bits, so "A3" gives "10100011" and an empty string
    ''' gives "". On a bad digit the user sees the error, and the bits built before it are returned.
    ''' </summary>
    Private Function Hex_2_binary(hexnr As String) As String

        Dim i As Integer
        Dim temp As Integer

        Hex_2_binary = ""

        Try
            For i = 0 To hexnr.Length - 1

                temp = Convert.ToInt32(hexnr.Substring(i, 1), 16)
                Hex_2_binary = Hex_2_binary & Convert.ToString(temp, 2).PadLeft(4, "0")

            Next
        Catch ex As Exception

            Console.WriteLine("Hex2Binary error:")
            MessageBox.Show(ex.Message)

        End Try

        Return Hex_2_binary
    End Function


    ''' <summary>
    ''' Builds and sends an "add_sl" frame. The hex body is the id, then cmd, then the timeout as 4
    ''' hex digits, then the cycle as 2 hex digits, then the payload. Example: "01", "02", timeout
    ''' 30, cycle 5 and an empty payload give "0102001E05".
    ''' </summary>
    Private Function Sensor_list_cmd(ByVal print_id As String, ByVal cmd As String, ByVal timeout As Short, ByVal cycle As Short, ByVal payload As String) As String
        Dim starter As String = "add_sl|"

        Dim print_id_s As String = print_id
        Dim cmd_s As String = cmd
        Dim timeout_s As String = timeout.ToString("X4")
        Dim cycle_s As String = cycle.ToString("X2")
        Dim payload_s As String = payload

        ' The id is cached before the search, so it changes even when the id is not in print_list.
        offline_print_id = print_id

        ' Every entry is checked, so a duplicate id ends with the values of its last match.
        ' Positions 0–2 map to zero_list_1–3 and items 0–2; positions 4 and 5 map to zero_list_4/5
        ' and items 3/4.
        For i As Integer = 0 To print_list.Count - 1
            If print_list(i) = print_id Then
                If i = 0 Then
                    offline_zero_list = zero_list_1

                    offline_isdigit = is_ang_dig.Item(0)

                    offline_newprint = new_print.Item(0)
                ElseIf i = 1 Then
                    offline_zero_list = zero_list_2

                    offline_isdigit = is_ang_dig.Item(1)

                    offline_newprint = new_print.Item(1)
                ElseIf i = 2 Then
                    offline_zero_list = zero_list_3

                    offline_isdigit = is_ang_dig.Item(2)


                    offline_newprint = new_print.Item(2)
                ElseIf i = 4 Then
                    offline_zero_list = zero_list_4
                    offline_isdigit = is_ang_dig.Item(3)

                    offline_newprint = new_print.Item(3)
                ElseIf i = 5 Then
                    offline_zero_list = zero_list_5
                    offline_isdigit = is_ang_dig.Item(4)

                    offline_newprint = new_print.Item(4)
                End If
            End If
        Next


        Dim payloadu As String = print_id_s + cmd_s + timeout_s + cycle_s + payload_s

        ' Counts hex pairs using integer division. The 10-character example gives 5, which is sent
        ' as "0005". An odd final character is not counted.
        Dim byte_length As Integer = payloadu.Length \ 2

        ' active_ec is only set by Restart_orca, so that must run first. Without it nothing is
        ' sent, yet the offline values are already updated and the payload is still returned.
        If active_ec <> "" Then

            Dim Message As Byte() = Encoding.Default.GetBytes(starter + active_ec + "|" + byte_length.ToString("X4") + "|" + payloadu + "|" + print_id_s)
            sck_bririro.Send(Message, 0, Message.Length, SocketFlags.None)

        Else
            MessageBox.Show("No digital recorder is found")
        End If

        Return payloadu
    End Function


    Private Sub Restart_orca(ByVal id As String)

        function_code = 1008
        ' The id is stored even when it is empty, which later blocks Sensor_list_cmd.
        active_ec = id

        Dim starter As String = "set_sm|"
        Dim sm_mode As String = "00"

        If id <> "" Then
            ' Sends "set_sm|<id>|00".
            Dim Message As Byte() = Encoding.Default.GetBytes(starter + id + "|" + sm_mode)
            sck_bririro.Send(Message, 0, Message.Length, SocketFlags.None)
        Else
            MessageBox.Show("No orcatool id is found")
        End If
    End Sub

    Private Sub Bms_cell_vc(sender As Object, e As EventArgs)
        Stopbutton()
        bms_cell_pl = 1
        function_code = 1101


        ' The cell index is prefixed with "0", so bms_cell_pl 1 is sent as "01".
        Dim Message As Byte() = Encoding.Default.GetBytes("get_cvc" + "|" + active_BMS + "|" + "0" + bms_cell_pl.ToString)
        sck_bririro.Send(Message, 0, Message.Length, SocketFlags.None)

    End Sub


    Private Sub Bms2UPSToggle(sender As Object, e As EventArgs)

        If MessageBox.Show("Do you want to toggle the current UPS mode? The current UPS mode is shown in the button.", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then

            Stopbutton()
            function_code = 901
            ' Passes the inverse of the current BMS2.UPSMode value.
            BMS2.EnableDisableBatterySupply(active_BMS2, Not BMS2.UPSMode)

        Else
        End If

    End Sub

    Private Sub Bms2_Standby(sender As Object, e As EventArgs)

        If MessageBox.Show("Are you sure you want to put the Batter pack 2 in standby mode. The only way to disable standby mode is by giving the battery pack a physical power cycle!", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then

            Stopbutton()
            function_code = 901
            BMS2.EnterStandbyMode(active_BMS2)

        Else
        End If

    End Sub

    ''' <summary>
    ''' Uses active_BMS2, does not call Stopbutton, and blocks the calling thread for 250 ms after
    ''' the request.
    ''' </summary>
    Private Sub Bms2_enable()
        function_code = 901
        BMS2.EnableDisableBatterySupply(active_BMS2, True)
        System.Threading.Thread.Sleep(250)
    End Sub
    ''' <summary>
    ''' Targets the given address instead and calls Stopbutton first, with no pause.
    ''' </summary>
    Private Sub Bms2_enable(ByVal BMS2Adress As String)
        Stopbutton()
        function_code = 901
        BMS2.EnableDisableBatterySupply(BMS2Adress, True)
    End Sub
End Class
