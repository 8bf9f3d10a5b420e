' Converts raw channel readings into calibrated values and runs the start of a measurement on the
' main form. On the conversion path, the cells of one data_all_list row are parsed and passed
' through a piecewise linear table per channel (a zero value and breakpoints Y1 to Y10), and the
' results land in the shared channel1 to channel8 fields. On the start path, the Start button can
' send a start command over the sck_bririro socket and then calls Startup. Startup locks the
' settings controls, opens or reuses the Bririro500 serial port, starts cone sampling, the send
' and update timers and the per-device stopwatches, fills the zero-digit boxes and launches the
' raw data dump thread. Startup acts only while lost_connection and enable_write_cal are both
' False. A separate button sends a flash-empty command, and a helper scales a raw count by 2^24, a
' resistance and a 0.004 to 0.020 span.
Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets
Imports GeomilMemo
Imports DorraNex.SettingsLibrary
Imports System.Text

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    'Raw data from the BRIRIRO-500 is converted into calibrated data according to the type of cone 

    Private Sub ADBOXCalibrationConversionAll(counter As UInt16)

        ' Five cells of row counter in data_all_list are parsed and converted in turn, one for
        ' each of channels 0 to 4. Double.TryParse uses the current culture and ignores its return
        ' value here. Empty or non-numeric text leaves the value at 0, and that 0 is still
        ' converted like a real reading rather than skipped.
        Dim channel0Value As Double
        Double.TryParse(data_all_list(counter)(0).Text, channel0Value)
        ' Each call writes the field for its own channel. After the five calls, channel1 to
        ' channel5 hold this row's results, while channel6 to channel8 keep whatever they held
        ' before.
        ADBOXCalibrationConversionChannel(channel0Value, 0)
        Dim channel1Value As Double
        Double.TryParse(data_all_list(counter)(1).Text, channel1Value)
        ADBOXCalibrationConversionChannel(channel1Value, 1)
        Dim channel2Value As Double
        Double.TryParse(data_all_list(counter)(2).Text, channel2Value)
        ADBOXCalibrationConversionChannel(channel2Value, 2)
        Dim channel3Value As Double
        Double.TryParse(data_all_list(counter)(3).Text, channel3Value)
        ADBOXCalibrationConversionChannel(channel3Value, 3)
        Dim channel4Value As Double
        Double.TryParse(data_all_list(counter)(4).Text, channel4Value)
        ' The routine returns nothing. Its only effect is the channel fields set by
        ' ADBOXCalibrationConversionChannel, so callers must read those fields after this call.
        ADBOXCalibrationConversionChannel(channel4Value, 4)

    End Sub

    'The real calibration conversion is here executed.
    'ChannelOutput = is the input from the channel
    'The result is multiplied by 3 before it is stored in the channel value

    Private Sub ADBOXCalibrationConversionChannel(channelOutput As Double, channelNumber As Short)
        ' calibrationTwo selects a second lookup path. Channel number 7 is folded onto channel 0,
        ' so every table lookup below uses channel 0's zero and Y values and the result is written
        ' to channel1. On this path the first, zero-based segment is skipped, and readings at or
        ' above Y9 use a different scale in the last branches.
        Dim calibrationTwo As Boolean = False
        If (channelNumber = 7) Then
            channelNumber = 0
            calibrationTwo = True
        End If

        ' Segment 0 is used only for normal channels below Y1. The reading is offset by the zero
        ' value, scaled so that Y1 maps to 1000, and the zero value is added back. Example with
        ' zero 100, Y1 2000 and reading 1000: (1000 - 100) * (900 / 1900) + 100 = 526.
        If (channelOutput < ADBoxChannelY1Values(channelNumber) And calibrationTwo = False) Then
            ' Convert.ToInt32 rounds half to even. It throws OverflowException when the value is
            ' outside the Int32 range, and that includes the infinite or NaN result when Y1 equals
            ' the zero value. The rounded value is kept as a Double for the threshold test and
            ' polynomial below.
            Dim temp As Double = (Convert.ToInt32((channelOutput - ADBoxChannelZeroValue(channelNumber)) * ((1000.0 - ADBoxChannelZeroValue(channelNumber)) / (ADBoxChannelY1Values(channelNumber) - ADBoxChannelZeroValue(channelNumber))) + ADBoxChannelZeroValue(channelNumber)))

            ' Scaled values under 50 skip the polynomial and become -999. With zero 100 and Y1
            ' 2000, a reading of -10 gives (-110) * (900 / 1900) + 100 = 47.9, which rounds to 48
            ' and becomes -999. A reading of 0 gives 52.6, which rounds to 53 and goes on to the
            ' polynomial.
            If temp < 50 Then
                'Error-code of -999 is to send pic the values that should give a returned value of 0 or an error in the sunset when conversion is done on pic
                temp = -999
            Else
                ' Continuing the 526 case traced above: (0.9917 * 526 + 7.8155) * 3 = 529.4497 * 3
                ' = 1588.35, which rounds to 1588. The factor of 3 is applied here just as on
                ' every other segment, so all branches deliver values on the same tripled scale.
                temp = Convert.ToInt32(((0.9917 * temp + 7.8155)) * 3)  'This is the conversion from millivolt (CPTest test IO channels) to bit values (ADBox transmits mV data in bit values) = ((0.9917*Y+7.8155))
            End If

            ' Channel number k is written to field channel(k+1): 0 goes to channel1, 1 to
            ' channel2, and so on. This segment stores the numeric temp directly, while every
            ' later segment stores the string form of its rounded integer.
            Select Case channelNumber


                Case 0
                    channel1 = temp
                Case 1
                    channel2 = temp
                Case 2
                    channel3 = temp
                Case 3
                    channel4 = temp
                Case 4
                    channel5 = temp
                Case 5
                    channel6 = temp
                Case 6
                    channel7 = temp
                Case 7
                    channel8 = temp

            End Select


        ElseIf (channelOutput < ADBoxChannelY2Values(channelNumber)) Then
            ' Segments 1 to 8 share one pattern. A reading between Y(k) and Y(k+1) is mapped
            ' linearly onto k*1000 to (k+1)*1000 and then multiplied by 3. With Y1 2000 and Y2
            ' 4000, a reading of 3000 gives ((3000 - 2000) * (1000 / 2000) + 1000) * 3 = 4500. The
            ' tests run in ascending order with strict less-than, so a reading exactly at Y(k)
            ' falls into segment k. The right segment is picked only while the channel's Y values
            ' increase.
            Select Case channelNumber

                Case 0
                    ' On the channel 7 path, a reading below Y1 also lands here because the first
                    ' branch was skipped, and it is extrapolated from the Y1 to Y2 line. With Y1
                    ' 2000 and Y2 4000, a reading of 1000 gives ((1000 - 2000) * 0.5 + 1000) * 3 =
                    ' 1500.
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000.0 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000.0 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000.0 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000.0 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000.0 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000.0 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000.0 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000.0 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1 * 1000.0) * 3).ToString

            End Select


        ElseIf (channelOutput < ADBoxChannelY3Values(channelNumber)) Then
            ' This is the band from 2000 to 3000 before tripling. With Y2 4000 and Y3 5000, a
            ' reading of 4250 gives (250 * (1000 / 1000) + 2000) * 3 = 6750. Equal Y2 and Y3
            ' values give an infinite factor, and Convert.ToInt32 then throws OverflowException.
            Select Case channelNumber

                Case 0
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000.0 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000.0 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000.0 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000.0 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000.0 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000.0 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000.0 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000.0 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2 * 1000.0) * 3).ToString

            End Select
        ElseIf (channelOutput < ADBoxChannelY4Values(channelNumber)) Then
            ' Readings from Y3 up to Y4 map to 3000 to 4000 before tripling, which is 9000 to
            ' 12000 in the stored value.
            Select Case channelNumber

                Case 0
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000.0 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000.0 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000.0 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000.0 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000.0 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000.0 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000.0 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000.0 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3 * 1000.0) * 3).ToString

            End Select
        ElseIf (channelOutput < ADBoxChannelY5Values(channelNumber)) Then
            ' Readings from Y4 up to Y5 map to 4000 to 5000, which is 12000 to 15000 after the
            ' factor of 3.
            Select Case channelNumber

                Case 0
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000.0 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000.0 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000.0 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000.0 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000.0 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000.0 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000.0 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000.0 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4 * 1000.0) * 3).ToString

            End Select
        ElseIf (channelOutput < ADBoxChannelY6Values(channelNumber)) Then
            ' Readings from Y5 up to Y6 map to 5000 to 6000, which is 15000 to 18000 after
            ' tripling.
            Select Case channelNumber

                Case 0
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000.0 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000.0 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000.0 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000.0 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000.0 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000.0 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000.0 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000.0 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5 * 1000.0) * 3).ToString

            End Select

        ElseIf (channelOutput < ADBoxChannelY7Values(channelNumber)) Then
            ' Readings from Y6 up to Y7 map to 6000 to 7000, which is 18000 to 21000 after
            ' tripling.
            Select Case channelNumber

                Case 0
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000.0 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000.0 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000.0 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000.0 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000.0 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000.0 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000.0 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000.0 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6 * 1000.0) * 3).ToString

            End Select

        ElseIf (channelOutput < ADBoxChannelY8Values(channelNumber)) Then
            ' Readings from Y7 up to Y8 map to 7000 to 8000, which is 21000 to 24000 after
            ' tripling.
            Select Case channelNumber

                Case 0
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000.0 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000.0 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000.0 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000.0 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000.0 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000.0 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000.0 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000.0 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7 * 1000.0) * 3).ToString

            End Select
        ElseIf (channelOutput < ADBoxChannelY9Values(channelNumber)) Then
            ' Readings from Y8 up to Y9 map to 8000 to 9000, which is 24000 to 27000 after
            ' tripling. This is the last bounded segment; everything not below Y9 falls to the two
            ' branches that follow.
            Select Case channelNumber


                Case 0
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000.0 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000.0 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000.0 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000.0 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000.0 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000.0 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000.0 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000.0 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8 * 1000.0) * 3).ToString

            End Select
        ElseIf (calibrationTwo) Then

            ' This branch is reached only on the channel 7 path, with a reading not below any of
            ' Y2 to Y9. It uses the full 1000 scale across Y9 to Y10, so Y10 maps to 10000, or
            ' 30000 after tripling. Readings above Y10 are not clamped and keep extrapolating on
            ' the same line.
            Select Case channelNumber


                Case 0
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString

            End Select

        Else
            Select Case channelNumber


                Case 0
                    ' On the normal path, the Y9 to Y10 span uses a scale of 500 instead of 1000,
                    ' so Y10 maps to 9500, or 28500 after tripling. With Y9 9000 and Y10 10000, a
                    ' reading of 9500 gives (500 * (500 / 1000) + 9000) * 3 = 27750. Readings past
                    ' Y10 are not clamped.
                    channel1 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 1
                    channel2 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 2
                    channel3 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 3
                    channel4 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 4
                    channel5 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 5
                    channel6 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 6
                    channel7 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString
                Case 7
                    channel8 = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500.0 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9 * 1000.0) * 3).ToString

            End Select
        End If

    End Sub


    ''' <summary>
    ''' The difference between Input and SheaveLoadZeroValue, divided by 2^24, gives a fraction of
    ''' full scale. Dividing that by Resistance and subtracting 0.004 moves 0.004 to zero, and
    ''' multiplying by maxValue / 0.016 makes 0.020 map to maxValue. With Resistance 100 and
    ''' maxValue 50, an offset of 2^24 * 1.2 counts gives 0.012, minus 0.004 is 0.008, and 0.008 *
    ''' 50 / 0.016 = 25. Because 2^24 is a Double, the arithmetic runs in Double and CDec converts
    ''' the result back to Decimal.
    ''' </summary>
    Private Function MASensorCalculation(Input As Integer, Resistance As Decimal,
                               maxValue As Decimal) As Decimal
        Try
            ' A zero Resistance makes the Double result infinite, so CDec throws
            ' OverflowException.
            Return CDec(((Input - SheaveLoadZeroValue) / 2 ^ 24 / Resistance - 0.004) * (maxValue / 0.016))
        Catch ex As Exception
            ' Any exception is reported only on the console and the function returns 0. A caller
            ' gets the same value whether the calculation failed or the input sat exactly at the
            ' 0.004 point.
            Console.WriteLine("mASensorCalculation error:")
            Console.WriteLine(ex.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' MessageReceivedCount is reset before the connection is checked. When sck_bririro reports
    ''' Connected, the "ss_new" command is sent only while ss_started is False, followed by a 500 ms
    ''' pause on the UI thread, and then Startup runs. Missing cone or pulse source selections are
    ''' logged only after Startup has run, so they do not prevent the start.
    ''' </summary>
    Private Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click

        'The windows is locked when the test is started
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        'This enables the possibility to send a start study command to student lab if the student lab connection is established 
        Dim buffer As Byte() = Encoding.Default.GetBytes("ss_new")

        ' The counter is cleared on both branches, so a click on a disconnected socket also resets
        ' it.
        MessageReceivedCount = 0
        'If the connection to gateway is established then the bytes are sent

        If sck_bririro.Connected Then 'This part of the code initiates the measurement tests
            If Not ss_started Then
                ' The command is plain ASCII text, so Encoding.Default produces the same bytes
                ' under the usual code pages and under UTF-8.
                sck_bririro.Send(buffer, 0, buffer.Length, SocketFlags.None)
                System.Threading.Thread.Sleep(500)
            End If
            ' Startup does nothing when lost_connection or enable_write_cal is True. In that case
            ' the click can pass this point with no visible change apart from the warnings below.
            Startup()
            ' An empty active_cone or active_ec is only reported in the status log, after sampling
            ' and timers have already been started by Startup.
            If active_cone = "" Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "No cone is selected !!" + Space(1) + vbNewLine)
            End If

            If active_ec = "" Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "No pulses source is selected !!" + Space(1) + vbNewLine)
            End If

        Else
            ' Socket.Connected reflects the state at the last send or receive. Once it reads
            ' False, both Start and Stop are disabled and the log asks for a new scan.
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Previous Connection terminated, please scan again" + Space(1) + vbNewLine)
            BtnStart.Enabled = False
            BtnStop.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' function_code is updated before the send, so it already holds 701 when the command leaves.
    ''' </summary>
    Private Sub BtnEmptyOrcaFlash_Click(sender As Object, e As EventArgs) Handles BtnEmptyOrcaFlash.Click
        function_code = 701
        ' The command is "flash_empty", a "|" separator and the DigiRecorderID text. An ID of 12,
        ' for example, gives "flash_empty|12".
        Dim buffer As Byte() = Encoding.Default.GetBytes("flash_empty" & "|" & DigiRecorderID.Text)
        ' No Connected check or Try block surrounds this Send. Socket.Send raises a
        ' SocketException when the socket is not connected.
        sck_bririro.Send(buffer, 0, buffer.Length, SocketFlags.None)
    End Sub

    ' Initiates the measurement: enabling measurements; turn cone on, start timers, start status log 
    Private Sub Startup()
        Dim start_time As DateTime
        Dim dumping_file As String

        ' The whole routine sits inside this guard. With lost_connection or enable_write_cal True,
        ' it returns without touching any control, timer, flag or file.
        If (lost_connection = False And enable_write_cal = False) Then ' If the connection with the BRIRIRO-500 exists then do the following
            'set Stop test counter to 0 in order to see how often the [Stop] have been clicked
            stop_button_count = 0
            ' The create-new and storage location buttons are disabled for the run, and nothing in
            ' this routine enables them again.
            BtnCreateNew.Enabled = False
            BtnChangeRawDataFileStorage.Enabled = False
            BtnChangeCalibrationFileStorage.Enabled = False

            'The radio button that specify if the data are flipped in the COtI test is locked 
            cb_inv.Enabled = False

            'Flag that the start button has been clicked
            start_data = True

            'Locking the text boxes so that the theman can not change the port name or the baudrate when the test is running:
            COMPortSelect.Enabled = False
            ' Port name and baud rate are locked before the port is opened or reused below, so the
            ' settings in effect for this run are the ones read at Open.
            COMPortBaudrate.Enabled = False

            ' IIf evaluates both arguments and returns Object, which converts back to Boolean. The
            ' net effect is Enabled = Not Checked: checked sensor boxes are locked for the run,
            ' while unchecked ones stay editable.
            For iz = 0 To cb_all.Count - 1 'Check box for every sensor on every cone channel
                'The check boxes can be clicked in: 
                ' IF the checkbox is checked then it is locked for further modifications
                ' ELSE it is released and the user can change the values
                cb_all(iz).Enabled = IIf(cb_all(iz).Checked, False, True)
            Next

            ' If the port was left open, DiscardOutBuffer drops any bytes still queued for output,
            ' so nothing queued before this start is transmitted afterwards.
            If Bririro500.IsOpen Then   'Checking if the port is already open
                Bririro500.DiscardOutBuffer() 'Discarding the out buffer
                ' An empty output port selection only logs a hint. The run continues, and
                ' cpt_rec_ctr is still set True at the end of this branch.
                If COMPortSelect.Text <> "" Then
                    ' When BRIRIRO_700_vout is non-empty, the log names it as the data destination
                    ' instead of the selected COM port.
                    If BRIRIRO_700_vout <> "" Then
                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "CPTest data is available on" + Space(1) + BRIRIRO_700_vout + vbNewLine)
                    Else
                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "CPTest data is sent to" + Space(1) + COMPortSelect.Text + vbNewLine)
                    End If
                Else
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Please select an <Output COM port> in the settings tab to be able to send data to CPTest" + vbNewLine)
                End If

                'This portion of code is used to set the update rate for the CPTest software !

                Select Case FreqOutSelect.Text
                    ' FreqOutSelect is only reported to the log here. Any text other than the
                    ' three listed values logs nothing.
                    Case "10 Hz"
                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 10 Hz" + vbNewLine)
                    Case "5 Hz"
                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 5 Hz" + vbNewLine)
                    Case "2 Hz"
                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 2 Hz" + vbNewLine)
                End Select

                'The Gateway is enabled in order to manage the CPTest data
                cpt_rec_ctr = True

            Else
                ' This branch repeats the same logging as the open-port branch, but only after
                ' Open succeeds.
                Try 'Try to open he port
                    ' SerialPort.Open throws when the port is in use or does not exist. Control
                    ' then jumps to the Catch, skipping the logging and the cpt_rec_ctr
                    ' assignment.
                    Bririro500.Open()  '500 is the BRIRIRO500
                    If COMPortSelect.Text <> "" Then
                        If BRIRIRO_700_vout <> "" Then
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "CPTest data is available on" + Space(1) + BRIRIRO_700_vout + vbNewLine)
                        Else
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "CPTest data is sent to" + Space(1) + COMPortSelect.Text + vbNewLine)
                        End If
                    Else
                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Please select an <Output COM port> in the settings tab to be able to send data to CPTest" + vbNewLine)
                    End If

                    'This portion of code is used to set the update rate for the CPTest software !

                    Select Case FreqOutSelect.Text
                        Case "10 Hz"
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 10 Hz" + vbNewLine)
                        Case "5 Hz"
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 5 Hz" + vbNewLine)
                        Case "2 Hz"
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 2 Hz" + vbNewLine)
                    End Select

                    'The Gateway is enabled in order to manage the CPTest data
                    cpt_rec_ctr = True

                Catch ex As Exception
                    ' When Open fails, cpt_rec_ctr is not set by this routine, but the rest of
                    ' Startup still runs: sampling, timers and the dump thread all start. The
                    ' exception text is shown in a message box only in AdvancedMode.
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "CPTest data is unavailable, because the selected COM-port is blocked" + vbNewLine)
                    If AdvancedMode Then
                        MessageBox.Show("COM-port error: " & ex.Message)
                    End If
                End Try
            End If

            'This portion of code enables and disables the buttons in the GUI 
            BtnStop.Enabled = True
            ' Scanning is disabled while a test runs, so the connection cannot be rescanned until
            ' Stop or other code enables the button again.
            BtnScan.Enabled = False

            ' Sampling starts before the 1 s pause and before function_code is set to 300 and the
            ' send timer is started.
            Start_cone_sampling()

            ' The pause blocks the UI thread for one second.
            System.Threading.Thread.Sleep(1000)
            function_code = 300
            RefreshTimer_send_new.Start()

            ' Stopwatch indexes run from 0 to MaxNumberOfDevices - 1, so NoMessageStopwatchList
            ' must hold at least that many entries. Restarting them measures silence from the
            ' moment the test starts.
            For iy = 0 To MaxNumberOfDevices - 1
                NoMessageStopwatchList(iy).Restart()
            Next

            ' Start stays disabled for the rest of the run.
            BtnStart.Enabled = False
            RefreshTimer_update_new.Start()


            ' Setting this flag after the timers have started means the export side can see the
            ' first samples only once the timers are already running.
            dataexport_started = True 'The data export is born triggered and ready to export data from the table that contains the single measurements samples

            'Zeroganization every time we start the test 
            syn_timeout = 0


            'Zero digit for every cone 
            If zero_list_1.Count > 0 Then
                ' The lists are checked in order from 1 to 16, and each non-empty list writes into
                ' the same three boxes, so a later list overwrites an earlier one. A one-value
                ' list sets only qc_zero and leaves fs_zero and u_zero as they were, and a list
                ' with more than three values writes nothing. For example, zero_list_2 with two
                ' values followed by zero_list_5 with one value leaves qc_zero from list 5 and
                ' fs_zero from list 2.
                If zero_list_1.Count = 1 Then
                    qc_zero.Text = zero_list_1(0).ToString
                ElseIf zero_list_1.Count = 2 Then
                    qc_zero.Text = zero_list_1(0).ToString
                    fs_zero.Text = zero_list_1(1).ToString
                ElseIf zero_list_1.Count = 3 Then
                    qc_zero.Text = zero_list_1(0).ToString
                    fs_zero.Text = zero_list_1(1).ToString
                    u_zero.Text = zero_list_1(2).ToString
                End If
            End If

            ' This list is handled the same way as zero_list_1, and any values it provides replace
            ' those written by list 1.
            If zero_list_2.Count > 0 Then
                If zero_list_2.Count = 1 Then
                    qc_zero.Text = zero_list_2(0).ToString
                ElseIf zero_list_2.Count = 2 Then
                    qc_zero.Text = zero_list_2(0).ToString
                    fs_zero.Text = zero_list_2(1).ToString
                ElseIf zero_list_2.Count = 3 Then
                    qc_zero.Text = zero_list_2(0).ToString
                    fs_zero.Text = zero_list_2(1).ToString
                    u_zero.Text = zero_list_2(2).ToString
                End If
            End If

            If zero_list_3.Count > 0 Then
                If zero_list_3.Count = 1 Then
                    qc_zero.Text = zero_list_3(0).ToString
                ElseIf zero_list_3.Count = 2 Then
                    qc_zero.Text = zero_list_3(0).ToString
                    fs_zero.Text = zero_list_3(1).ToString
                ElseIf zero_list_3.Count = 3 Then
                    qc_zero.Text = zero_list_3(0).ToString
                    fs_zero.Text = zero_list_3(1).ToString
                    u_zero.Text = zero_list_3(2).ToString
                End If
            End If

            If zero_list_4.Count > 0 Then
                If zero_list_4.Count = 1 Then
                    qc_zero.Text = zero_list_4(0).ToString
                ElseIf zero_list_4.Count = 2 Then
                    qc_zero.Text = zero_list_4(0).ToString
                    fs_zero.Text = zero_list_4(1).ToString
                ElseIf zero_list_4.Count = 3 Then
                    qc_zero.Text = zero_list_4(0).ToString
                    fs_zero.Text = zero_list_4(1).ToString
                    u_zero.Text = zero_list_4(2).ToString
                End If
            End If

            ' From here to list 16 the pattern is unchanged. Only the relative order matters,
            ' because the last non-empty list wins for each box it sets.
            If zero_list_5.Count > 0 Then
                If zero_list_5.Count = 1 Then
                    qc_zero.Text = zero_list_5(0).ToString
                ElseIf zero_list_5.Count = 2 Then
                    qc_zero.Text = zero_list_5(0).ToString
                    fs_zero.Text = zero_list_5(1).ToString
                ElseIf zero_list_5.Count = 3 Then
                    qc_zero.Text = zero_list_5(0).ToString
                    fs_zero.Text = zero_list_5(1).ToString
                    u_zero.Text = zero_list_5(2).ToString
                End If
            End If

            If zero_list_6.Count > 0 Then
                If zero_list_6.Count = 1 Then
                    qc_zero.Text = zero_list_6(0).ToString
                ElseIf zero_list_6.Count = 2 Then
                    qc_zero.Text = zero_list_6(0).ToString
                    fs_zero.Text = zero_list_6(1).ToString
                ElseIf zero_list_6.Count = 3 Then
                    qc_zero.Text = zero_list_6(0).ToString
                    fs_zero.Text = zero_list_6(1).ToString
                    u_zero.Text = zero_list_6(2).ToString
                End If
            End If

            If zero_list_7.Count > 0 Then
                If zero_list_7.Count = 1 Then
                    qc_zero.Text = zero_list_7(0).ToString
                ElseIf zero_list_7.Count = 2 Then
                    qc_zero.Text = zero_list_7(0).ToString
                    fs_zero.Text = zero_list_7(1).ToString
                ElseIf zero_list_7.Count = 3 Then
                    qc_zero.Text = zero_list_7(0).ToString
                    fs_zero.Text = zero_list_7(1).ToString
                    u_zero.Text = zero_list_7(2).ToString
                End If
            End If

            If zero_list_8.Count > 0 Then
                If zero_list_8.Count = 1 Then
                    qc_zero.Text = zero_list_8(0).ToString
                ElseIf zero_list_8.Count = 2 Then
                    qc_zero.Text = zero_list_8(0).ToString
                    fs_zero.Text = zero_list_8(1).ToString
                ElseIf zero_list_8.Count = 3 Then
                    qc_zero.Text = zero_list_8(0).ToString
                    fs_zero.Text = zero_list_8(1).ToString
                    u_zero.Text = zero_list_8(2).ToString
                End If
            End If

            If zero_list_9.Count > 0 Then
                If zero_list_9.Count = 1 Then
                    qc_zero.Text = zero_list_9(0).ToString
                ElseIf zero_list_9.Count = 2 Then
                    qc_zero.Text = zero_list_9(0).ToString
                    fs_zero.Text = zero_list_9(1).ToString
                ElseIf zero_list_9.Count = 3 Then
                    qc_zero.Text = zero_list_9(0).ToString
                    fs_zero.Text = zero_list_9(1).ToString
                    u_zero.Text = zero_list_9(2).ToString
                End If
            End If

            If zero_list_10.Count > 0 Then
                If zero_list_10.Count = 1 Then
                    qc_zero.Text = zero_list_10(0).ToString
                ElseIf zero_list_10.Count = 2 Then
                    qc_zero.Text = zero_list_10(0).ToString
                    fs_zero.Text = zero_list_10(1).ToString
                ElseIf zero_list_10.Count = 3 Then
                    qc_zero.Text = zero_list_10(0).ToString
                    fs_zero.Text = zero_list_10(1).ToString
                    u_zero.Text = zero_list_10(2).ToString
                End If
            End If

            If zero_list_11.Count > 0 Then
                If zero_list_11.Count = 1 Then
                    qc_zero.Text = zero_list_11(0).ToString
                ElseIf zero_list_11.Count = 2 Then
                    qc_zero.Text = zero_list_11(0).ToString
                    fs_zero.Text = zero_list_11(1).ToString
                ElseIf zero_list_11.Count = 3 Then
                    qc_zero.Text = zero_list_11(0).ToString
                    fs_zero.Text = zero_list_11(1).ToString
                    u_zero.Text = zero_list_11(2).ToString
                End If
            End If

            If zero_list_12.Count > 0 Then
                If zero_list_12.Count = 1 Then
                    qc_zero.Text = zero_list_12(0).ToString
                ElseIf zero_list_12.Count = 2 Then
                    qc_zero.Text = zero_list_12(0).ToString
                    fs_zero.Text = zero_list_12(1).ToString
                ElseIf zero_list_12.Count = 3 Then
                    qc_zero.Text = zero_list_12(0).ToString
                    fs_zero.Text = zero_list_12(1).ToString
                    u_zero.Text = zero_list_12(2).ToString
                End If
            End If

            If zero_list_13.Count > 0 Then
                If zero_list_13.Count = 1 Then
                    qc_zero.Text = zero_list_13(0).ToString
                ElseIf zero_list_13.Count = 2 Then
                    qc_zero.Text = zero_list_13(0).ToString
                    fs_zero.Text = zero_list_13(1).ToString
                ElseIf zero_list_13.Count = 3 Then
                    qc_zero.Text = zero_list_13(0).ToString
                    fs_zero.Text = zero_list_13(1).ToString
                    u_zero.Text = zero_list_13(2).ToString
                End If
            End If

            If zero_list_14.Count > 0 Then
                If zero_list_14.Count = 1 Then
                    qc_zero.Text = zero_list_14(0).ToString
                ElseIf zero_list_14.Count = 2 Then
                    qc_zero.Text = zero_list_14(0).ToString
                    fs_zero.Text = zero_list_14(1).ToString
                ElseIf zero_list_14.Count = 3 Then
                    qc_zero.Text = zero_list_14(0).ToString
                    fs_zero.Text = zero_list_14(1).ToString
                    u_zero.Text = zero_list_14(2).ToString
                End If
            End If

            If zero_list_15.Count > 0 Then
                If zero_list_15.Count = 1 Then
                    qc_zero.Text = zero_list_15(0).ToString
                ElseIf zero_list_15.Count = 2 Then
                    qc_zero.Text = zero_list_15(0).ToString
                    fs_zero.Text = zero_list_15(1).ToString
                ElseIf zero_list_15.Count = 3 Then
                    qc_zero.Text = zero_list_15(0).ToString
                    fs_zero.Text = zero_list_15(1).ToString
                    u_zero.Text = zero_list_15(2).ToString
                End If
            End If

            ' This is the last list checked, so any box it sets keeps its value regardless of
            ' earlier lists.
            If zero_list_16.Count > 0 Then
                If zero_list_16.Count = 1 Then
                    qc_zero.Text = zero_list_16(0).ToString
                ElseIf zero_list_16.Count = 2 Then
                    qc_zero.Text = zero_list_16(0).ToString
                    fs_zero.Text = zero_list_16(1).ToString
                ElseIf zero_list_16.Count = 3 Then
                    qc_zero.Text = zero_list_16(0).ToString
                    fs_zero.Text = zero_list_16(1).ToString
                    u_zero.Text = zero_list_16(2).ToString
                End If
            End If

            ' Missing-zero warnings are issued only when a cone is selected. They test the box
            ' text, so a value left over from an earlier run or an earlier list counts as present.
            If active_cone <> "" Then
                If qc_zero.Text = "" Then
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "missing cone qc zero digits" + vbNewLine)
                End If
                If fs_zero.Text = "" Then
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "missing cone fs zero digits" + vbNewLine)
                End If
                If u_zero.Text = "" Then
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "missing cone pore pressure zero digits" + vbNewLine)
                End If
            End If

            'used to rename the file a new file name with a new timestamp everytime we have a new measurement 
            start_time = DateTime.Now
            ' The raw data folder is read from the text box at this moment. A later edit of the
            ' box does not change the prefix built below for this run.
            dumping_file = TxtBxRawDataLocation.Text

            'Starting the file production with a new timestamp prefix every time we start a new measurement 
            If Not lc_is_found Then
                ' The prefix is the folder plus "\BRIRIRO-700_log" directly followed by the
                ' timestamp, with no separator. The timestamp uses underscores because ':' is not
                ' allowed in Windows file names. An empty raw data location gives a path starting
                ' with "\", which resolves to the root of the current drive.
                LogFilePrefix_par = dumping_file + "\" + "BRIRIRO-700_log" + start_time.ToString("yyyy_MM_dd HH_mm_ss")
                ' The 50 ms pause blocks the UI thread before the dump thread is created.
                System.Threading.Thread.Sleep(50)

                ' A new Thread object is created on every start, and it replaces the reference
                ' stored in dump_file_thread.
                dump_file_thread = New System.Threading.Thread(AddressOf Dump_file)
                ' A freshly created thread is always Unstarted, so this test depends only on
                ' keepdumping. The thread starts only when keepdumping was False. Otherwise the
                ' new object is never started, and keepdumping simply stays True.
                If ((dump_file_thread.ThreadState = Threading.ThreadState.Unstarted) And keepdumping = False) Then
                    keepdumping = True
                    dump_file_thread.Start()
                Else
                    keepdumping = True
                End If

                ' The log shows the folder text as entered, not the full file prefix with the
                ' timestamp.
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Raw data is stored in " + TxtBxRawDataLocation.Text + vbNewLine)

                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Ready for CPTest" + vbNewLine)
            Else
                ' When lc_is_found is True, no log prefix is built and no dump thread is started.
                ' Only the validation-ready message is logged.
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Ready for cone validation" + vbNewLine)
            End If
        End If

    End Sub

End Class
