' Stands in for GeomilMemo.MemoRecordStorageStruct of the GeomilMemo memo-device library.
Imports System.Collections.Generic

Namespace GeomilMemo

    ''' <summary>
    ''' One frame of a downloaded memo record, as raw counts. FrameType "33" (junction box depth):
    ''' Values = {depth pulses}. FrameType "34" (cone): Values = {qc, fs, u2, ix, iy} and, for a
    ''' 28-byte payload, the external temperature word as sixth value. Timer is the device's 64-bit
    ''' timer word, unscaled.
    ''' </summary>
    <Serializable>
    Public Structure MemoRawRecord
        Public HardwareID As String
        Public FrameType As String
        Public Values As Long()
        Public Timer As UInt64
    End Structure

    ''' <summary>
    ''' The records of one download turned into raw data, with the calibration zero values of the
    ''' devices beside them. Saved as a whole to a *.MemoData file.
    ''' </summary>
    <Serializable>
    Public Class MemoRecordStorageStruct
        Public RawData As New List(Of MemoRawRecord)
        Public CalibrationValues As New Dictionary(Of String, List(Of Integer))
        Public NumberOfRecordsToDownload As Long
        Public NumberOfRecordsDownloaded As Long
        Public StartDateTime As Date
        Public StopDateTime As Date
        Public Completed As Boolean

        Public Sub AddNumberOfRecordsToDownload(Count As Long)
            NumberOfRecordsToDownload = Count
        End Sub

        ''' <summary>Sets the downloaded count; reaching the number to download completes the download.</summary>
        Public Sub AddNumberOfRecordsDownloaded(Count As Long)
            NumberOfRecordsDownloaded = Count
            If Count = NumberOfRecordsToDownload Then Completed = True
        End Sub

        Public Function GetNumberOfRecordssDownloaded() As Long
            Return NumberOfRecordsDownloaded
        End Function

        Public Function GetDownloadStatus() As Boolean
            Return Completed
        End Function

        Public ReadOnly Property PercentDownloaded As String
            Get
                Return Math.Truncate(NumberOfRecordsDownloaded * 100 / Math.Max(NumberOfRecordsToDownload, 1)).ToString & " %"
            End Get
        End Property

        ''' <summary>
        ''' A memo record reply is "&lt;16-character reply header, type 77 at 10&gt;&lt;frames&gt;|&lt;hardware id&gt;".
        ''' The frames are those of the wireline flash: "33" + 8 hex depth count + 16 hex timer (26
        ''' characters), and "34" with its payload length in bytes at characters 12-15 (frame length
        ''' 16 + 2 x length), signed 32-bit qc, fs and u2 at 16, 24 and 32, signed 16-bit iy at 44 and ix
        ''' at 48, unsigned 16-bit external temperature at 52 when the length is 28, and the timer in
        ''' the last 16 characters. Other byte pairs are stepped over.
        ''' </summary>
        Public Sub RecordToRawData(Record As String)
            Dim Parts = Record.Split("|"c)
            Dim Hex = Parts(0)
            Dim i = 16
            Do While i + 2 <= Hex.Length
                Dim r As New MemoRawRecord With {.HardwareID = If(Parts.Length > 1, Parts(1).Trim, ""), .FrameType = Hex.Substring(i, 2)}
                If r.FrameType = "33" Then
                    r.Values = {Convert.ToInt32(Hex.Substring(i + 2, 8), 16)}
                    r.Timer = Convert.ToUInt64(Hex.Substring(i + 10, 16), 16)
                    i += 26
                ElseIf r.FrameType = "34" Then
                    Dim Length = Convert.ToInt16(Hex.Substring(i + 12, 4), 16) * 2 + 16
                    Dim f = Hex.Substring(i, Length)
                    r.Values = {Convert.ToInt32(f.Substring(16, 8), 16), Convert.ToInt32(f.Substring(24, 8), 16), Convert.ToInt32(f.Substring(32, 8), 16),
                        Convert.ToInt16(f.Substring(48, 4), 16), Convert.ToInt16(f.Substring(44, 4), 16)}
                    If Length = 72 Then r.Values = r.Values.Concat({CLng(Convert.ToUInt16(f.Substring(52, 4), 16))}).ToArray
                    r.Timer = Convert.ToUInt64(f.Substring(Length - 16), 16)
                    i += Length
                Else
                    i += 2
                    Continue Do
                End If
                RawData.Add(r)
            Loop
        End Sub

        ''' <summary>Copies the devices' calibration zero values into the storage, so they are saved with the records.</summary>
        Public Sub LoadCalibrationValues(MemoDevices As MemoDevicesStruct)
            CalibrationValues = New Dictionary(Of String, List(Of Integer))(MemoDevices.CalValues)
        End Sub

        Public Sub Clear()
            RawData.Clear()
            CalibrationValues.Clear()
            NumberOfRecordsToDownload = 0
            NumberOfRecordsDownloaded = 0
            Completed = False
        End Sub
    End Class

End Namespace
