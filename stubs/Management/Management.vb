' Stand-in for System.Management (Mono's WMI throws NotImplementedException): Win32_USBHub instances are the USB devices that Linux lists in /sys/bus/usb/devices.
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO

Namespace System.Management

    ''' <summary>A WMI class; only Win32_USBHub can be asked for its instances.</summary>
    Public Class ManagementClass
        Private ReadOnly className As String

        Public Sub New(path As String)
            className = path
        End Sub

        ''' <summary>
        ''' One object per USB device the kernel reports (directories with an idVendor file), with a
        ''' Windows-style DeviceID "USB\VID_xxxx&amp;PID_yyyy\serial"; a device without a serial number
        ''' is named by its sysfs name (bus-port path). Nothing but the kernel's list is read.
        ''' </summary>
        Public Function GetInstances() As ManagementObjectCollection
            If Not String.Equals(className, "Win32_USBHub", StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException("This System.Management stand-in only lists Win32_USBHub.")
            End If
            Const root As String = "/sys/bus/usb/devices"
            Dim found As New List(Of ManagementObject)
            If Directory.Exists(root) Then
                For Each dev In Directory.GetFileSystemEntries(root)
                    If Not File.Exists(Path.Combine(dev, "idVendor")) Then Continue For
                    Dim serial = Path.Combine(dev, "serial")
                    Dim id = "USB\VID_" & Read(dev, "idVendor") & "&PID_" & Read(dev, "idProduct") & "\" &
                             If(File.Exists(serial), File.ReadAllText(serial).Trim(), Path.GetFileName(dev))
                    found.Add(New ManagementObject(id))
                Next
            End If
            Return New ManagementObjectCollection(found)
        End Function

        Private Shared Function Read(dev As String, name As String) As String
            Return File.ReadAllText(Path.Combine(dev, name)).Trim().ToUpperInvariant()
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly items As List(Of ManagementObject)

        Friend Sub New(items As List(Of ManagementObject))
            Me.items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    ''' <summary>One instance; its properties are read by name, in any letter case.</summary>
    Public Class ManagementObject
        Private ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(deviceId As String)
            properties("DeviceID") = deviceId
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return properties(propertyName)
            End Get
        End Property
    End Class

End Namespace
