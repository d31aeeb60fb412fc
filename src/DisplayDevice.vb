Imports System.Runtime.InteropServices


''' <summary>
''' Field order and ByValTStr sizes must match the native struct; with Ansi strings it totals 424
''' bytes (4+32+128+4+128+128).
''' </summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> Public Structure DISPLAY_DEVICE
	Public cb As Integer
	<MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public DeviceName As String
	<MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public DeviceString As String
	Public StateFlags As Integer
	<MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public DeviceID As String
	<MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public DeviceKey As String
End Structure

''' <summary>
''' Only shared members are exposed; the private constructor keeps the class from being
''' instantiated.
''' </summary>
Public Class DisplayDevice

	<DllImport("user32.dll")> _
	Private Shared Function EnumDisplayDevices(ByVal _
	lpDevice As String, ByVal iDevNum As Int32, ByRef _
	lpDisplayDevice As DISPLAY_DEVICE, ByVal dwFlags As _
	Int32) As Boolean
	End Function

	Private Sub New()
	End Sub


	''' <summary>
	''' Keeps the text after the last backslash, so "\\.\DISPLAY1" becomes "DISPLAY1"; names without
	''' "\\" come back unchanged.
	''' </summary>
	Public Shared Function GetTrimmedDeviceName(s As System.Windows.Forms.Screen) As String
		Dim deviceName As String = s.DeviceName
		If deviceName.IndexOf("\\") > -1 Then
			deviceName = deviceName.Substring(deviceName.LastIndexOf("\")+1)
		End If
		Return deviceName
	End Function


	Public Shared Function GetPrimaryDeviceName() As String
		Dim device As New DISPLAY_DEVICE()
		' The API reads cb to know the struct size, so it must be set before the first call.
		device.cb = Marshal.SizeOf(device)
		Dim i As Int32 = 0

		Do While EnumDisplayDevices(Nothing, i, device, 0)
			' Attached (1) and primary (4) must both be set; further flag bits are ignored.
			If (device.StateFlags And 5) = 5 Then
				Return device.DeviceName
			End If
			i += 1
		Loop

		Return device.DeviceName
	End Function

	Public Shared Function GetSecondlyDeviceName() As String
		Dim device As New DISPLAY_DEVICE()
		device.cb = Marshal.SizeOf(device)
		Dim i As Int32 = 0

		Do While EnumDisplayDevices(Nothing, i, device, 0)
			' Returns the first device attached to the desktop (1) that is not the primary (4).
			If (device.StateFlags And 5) = 1 Then
				Return device.DeviceName
			End If
			i += 1
		Loop

		Return device.DeviceName
	End Function

	''' <summary>
	''' Returns the DeviceString of the device whose name, trimmed as GetTrimmedDeviceName trims it,
	''' equals deviceName; an empty string when no device matches.
	''' </summary>
	Public Shared Function GetDeviceString(deviceName As String) As String
		Dim device As New DISPLAY_DEVICE()
		device.cb = Marshal.SizeOf(device)
		Dim i As Int32 = 0

		Do While EnumDisplayDevices(Nothing, i, device, 0)
			Dim name As String = device.DeviceName
			If name.IndexOf("\\") > -1 Then
				name = name.Substring(name.LastIndexOf("\")+1)
			End If
			If name = deviceName Then
				Return device.DeviceString
			End If
			i += 1
		Loop

		Return ""
	End Function

End Class
