' Holds the fields this part of Mainform shares across its code: timing and speed values,
' per-channel string buffers, temperature calibration terms, outgoing byte buffers and a reconnect
' thread. It also declares a user32 SendMessage import for posting raw window messages. It sets no
' order of calls, but every array and list here starts as Nothing and must be assigned before use.
Imports System.Threading
Imports System.Net.Sockets
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports SpreadsheetLight
Imports System.Management
Imports System.Math
Imports Microsoft.Win32
Imports GarvenoUpgradeForm

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form



    'Incoming data from Server

    Dim Dicelbls() As Label

    Dim status() As CheckBox

    Dim second_int As Integer
    Dim h_second_int As Integer
    Dim tsp_orca As Double
    Dim tsp_sheave As Double
    Dim tsp_cone As Double
    Dim tsp_adbox As Double
    Dim TimeSource As Double
    ''' <summary>
    ''' Starts False, so bad calibrations are not ignored unless code sets this flag.
    ''' </summary>
    Dim IgnoreBadCal As Boolean = False
    Dim UXOAxZero, UXOAyZero, UXOAzZero As Double
    Dim UXOIx, UXOIy, UXOItot As Double

    Dim v_ms As Double

    ''' <summary>
    ''' Shared, so one value serves every Mainform instance and other types in the assembly can read
    ''' it without an instance.
    ''' </summary>
    Friend Shared P_sensor_bar As Double

    Friend Shared validate_lc_kn As String

    ''' <summary>
    ''' These sixteen lists hold Nothing until a New List is assigned, so adding to one first throws
    ''' NullReferenceException.
    ''' </summary>
    Dim pid1_buffer As List(Of String)
    Dim pid2_buffer As List(Of String)
    Dim pid3_buffer As List(Of String)
    Dim pid4_buffer As List(Of String)
    Dim pid5_buffer As List(Of String)
    Dim pid6_buffer As List(Of String)
    Dim pid7_buffer As List(Of String)
    Dim pid8_buffer As List(Of String)
    Dim pid9_buffer As List(Of String)
    Dim pid10_buffer As List(Of String)
    Dim pid11_buffer As List(Of String)
    Dim pid12_buffer As List(Of String)
    Dim pid13_buffer As List(Of String)
    Dim pid14_buffer As List(Of String)
    Dim pid15_buffer As List(Of String)
    Dim pid16_buffer As List(Of String)

    Const one_g As Integer = 16384

    Dim temp_encoder As Short


    Dim aryText_digit() As String

    Dim zero_temperature As Double
    Dim k_temperature As Double

    Dim reconnect_bririro700 As Thread


    ''' <summary>
    ''' Declared without a size, so each array must be built before it is sent or indexed.
    ''' </summary>
    Dim Buffer_send_cone() As Byte
    Dim Buffer_send_ec() As Byte
    Dim buffer_error_off() As Byte

    Dim ec_tsp_r_hex As String

    Dim BRIRIRO_700_vin As String
    Dim BRIRIRO_700_vout As String


    'Required by the Windows Form Designer

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function
End Class
