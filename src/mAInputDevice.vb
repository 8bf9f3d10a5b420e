Class mAInputDevice
    Inherits Object

    Friend DeviceConstants As New List(Of SensorConstants)
    Friend SensorValues As New List(Of SensorValue)
    Friend NumberOfSensors As Int16 = 0

    ''' <summary>
    ''' Both lists are appended together, so index i in DeviceConstants and in SensorValues always
    ''' refers to the same sensor.
    ''' </summary>
    Friend Sub AddAInputDevice(ByVal ZeroValue As Integer, ByVal MaxValue As Integer, ByVal R As Double, ByVal Unit As String, ByVal SensorNumber As Int16, ByVal SensorName As String)
        DeviceConstants.Add(New SensorConstants With {.ZeroValue = ZeroValue, .MaxValue = MaxValue, .R = R, .Unit = Unit, .SensorNumber = SensorNumber, .SensorName = SensorName})
        SensorValues.Add(New SensorValue)
        NumberOfSensors = DeviceConstants.Count
    End Sub

    Friend Sub Output(ByVal InputString As String)
        Try
            For i As Int16 = 0 To DeviceConstants.Count - 1
                ' Each sensor reads 8 hex characters starting at position 16 + i*8, so sensor 0
                ' uses characters 16–23 and sensor 1 uses 24–31. Hex values above 7FFFFFFF come
                ' out negative.
                SensorValues(i).DigitValue = Convert.ToInt32(InputString.Substring(16 + i * 8, 8), 16)
                ' Raw counts above zero are divided by 4096^2 and by R to give amps, then 4 mA is
                ' subtracted and the 16 mA span is scaled to MaxValue. For example, 12 mA gives
                ' 0.008 × MaxValue / 0.016 = MaxValue / 2.
                SensorValues(i).z = ((SensorValues(i).DigitValue - DeviceConstants(i).ZeroValue) / 4096 ^ 2 / DeviceConstants(i).R - 0.004) * (DeviceConstants(i).MaxValue / (0.016))
            Next i
        Catch ex As Exception
            ' A string that is too short or not valid hex stops the loop, so earlier sensors hold
            ' new values and later ones keep their old values.
            Console.WriteLine("mAInputDevice calculation error")
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Both lists are cleared together to keep their indexes paired.
    ''' </summary>
    Friend Sub Clear()
        SensorValues.Clear()
        DeviceConstants.Clear()
        NumberOfSensors = 0
    End Sub

    Friend Class SensorConstants
        Inherits Object
        Friend ZeroValue As Integer = 0
        Friend MaxValue As Integer = 0
        Friend R As Double = 0.0
        Friend Unit As String = ""

        Friend SensorNumber As Int16 = 0
        Friend SensorName As String = ""
    End Class

    Friend Class SensorValue
        Inherits Object
        Friend DigitValue As Integer = 0
        Friend z As Double = 0.0
    End Class
End Class
