Partial Class Mainform
    ''' <summary>
    ''' Shared fields have one copy for every Mainform instance and keep their value for the life of
    ''' the process, so counts carry over unless code resets them.
    ''' </summary>
    Friend Shared NumberOfDevicesFoundForSending As Integer = 0
    Friend Shared MessageSendCount As Integer = 0
    Friend Shared MessageReceivedCount As Integer = 0
    Friend Shared MessageSendCountAll As Integer = 0
    Friend Shared MessageReceivedDevice As New List(Of Integer)  'list contains 16 values indicating the last time a specific $SMSCU message was received. this value is set to a high number if the device isnt available or hasnt returned a SMSCU message after a request has been sent
    Friend Shared OrcaDiscoveryHelper As Boolean = False
    Friend Shared OrcaDiscoveryHelperList As New List(Of String)
    ''' <summary>
    ''' Declared with upper bound 4, so it holds five Doubles, indices 0 through 4, all starting at
    ''' 0.
    ''' </summary>
    Friend Shared cone_eng_val(4) As Double
    Friend Shared zero_lc As Boolean = False
    Friend Shared AdvancedMode As Boolean = False
    Friend Shared log_link As String = ""
    Friend Shared overwritten_sn As String = ""
End Class
