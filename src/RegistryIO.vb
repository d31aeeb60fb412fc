' Persists the program's per-user settings in the current user's registry hive, one Shared
' property per value, grouped under subkeys of a single application key. Every getter reads with
' Registry.GetValue. When the value is absent or has the wrong registry type, the getter writes a
' default back and returns it, so reading a setting also creates it. Flags are stored as DWORD 1
' or 0, widths and positions as DWORDs, and names as strings. Nothing is cached, so each access
' goes to the registry, and a write through one property is seen by the next read anywhere. The
' auto-start setting also keeps the user's Run entry in step with its flag, and the display-name
' default comes from the DisplayDevice helper.
Imports System
Imports System.IO
Imports Microsoft.Win32


''' <summary>
''' All members are Shared, so callers use the properties through the class name without creating an
''' instance.
''' </summary>
Public Class RegistryIO

	''' <summary>
	''' Full path including the hive name, the form Registry.GetValue and Registry.SetValue take;
	''' SetValue creates the key and any missing parents on its first write.
	''' </summary>
	Private Const REG_KEY As String = "HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver"
	''' <summary>
	''' Per-user Run key; only the auto-start property touches it, writing or removing its own
	''' entry, and it strips the hive prefix before calling OpenSubKey.
	''' </summary>
	Private Const REG_KEY_RUN As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"

	''' <summary>
	''' Built once when the class is first used, from the application folder and assembly name;
	''' ChangeExtension appends .exe when the name has no extension, so an assembly named App in
	''' C:\Tools gives C:\Tools\App.exe, the path written into the Run entry.
	''' </summary>
	Private Shared ReadOnly EXE_PATH As String = Path.Combine(My.Application.Info.DirectoryPath, Path.ChangeExtension(My.Application.Info.AssemblyName, "exe"))


#Region "common"


	''' <summary>
	''' Returns true only for a stored DWORD of exactly 1; 0, 2 or any other number reads as false.
	''' </summary>
	Friend Shared Property ehaSaver_EncryptionMode() As Boolean
		Get
			' Passing Nothing as the default means a missing key and a missing value both come
			' back as Nothing, which falls through to the branch that writes the default.
			Dim x As Object = Registry.GetValue(REG_KEY, "EncryptionMode", Nothing)

			' DWORD values read back as Int32; a value stored under another registry type, such as
			' the string 1, fails this test and is overwritten with the default.
			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				If CInt(x) = 1 Then
					Return True
				Else
					Return False
				End If
			Else 'Registory Not Found
				' Unlike the Option flags, this flag defaults to on, and the getter persists that
				' default so later reads take the first branch.
				Registry.SetValue(REG_KEY, "EncryptionMode", 1, RegistryValueKind.DWord)
				Return True
			End If
		End Get
		Set
			' The inline lambda is invoked at once to turn the Boolean into the DWORD 1 or 0 that
			' the getter recognises.
			Registry.SetValue(REG_KEY, "EncryptionMode", Function() As Integer
															  If value = True Then
																  Return 1
															  Else
																  Return 0
															  End If
														 End Function(), RegistryValueKind.DWord)
		End Set

	End Property


	Friend Shared Property ehaSaver_TopMostMode() As Boolean
		Get
			Dim x As Object = Registry.GetValue(REG_KEY, "TopMostMode", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				If CInt(x) = 1 Then
					Return True
				Else
					Return False
				End If
			Else 'Registory Not Found
				' Also defaults to on, and is written back on the first read just as the
				' encryption flag is.
				Registry.SetValue(REG_KEY, "TopMostMode", 1, RegistryValueKind.DWord)
				Return True
			End If
		End Get
		Set
			Registry.SetValue(REG_KEY, "TopMostMode", Function() As Integer
														  If value = True Then
															  Return 1
														  Else
															  Return 0
														  End If
													 End Function(), RegistryValueKind.DWord)
		End Set

	End Property


#End Region


#Region "option"

	Friend Shared Property Option_AutoPlayRandomStart() As Boolean
		Get
			' Option values live one subkey below the application key; the path is spelled out in
			' full rather than built from REG_KEY, so changing REG_KEY would not move these
			' values.
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoPlayRandomStart", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				If CInt(x) = 1 Then
					Return True
				Else
					Return False
				End If
			Else 'Registory Not Found
				' Option flags default to off; the default 0 is stored so the next read finds a
				' DWORD.
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoPlayRandomStart", 0, RegistryValueKind.DWord)
				Return False
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoPlayRandomStart", Function() As Integer
																												 If value = True Then
																													 Return 1
																												 Else
																													 Return 0
																												 End If
																											 End Function(), RegistryValueKind.DWord)
		End Set
	End Property


	''' <summary>
	''' Kept within 1 to 60 on read: a stored 0 returns 1, 90 returns 60 and 15 returns 15, while
	''' the stored value itself stays as it was.
	''' </summary>
	Friend Shared Property Option_AutoPlayWaitTime() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoPlayWaitTime", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				If CInt(x) < 1 Then
					Return 1
				ElseIf CInt(x) > 60 Then
					Return 60
				Else
					Return CInt(x)
				End If
			Else 'Registory Not Found
				' A missing or non-DWORD wait time is stored and returned as 1, the low end of the
				' range.
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoPlayWaitTime", 1, RegistryValueKind.DWord)
				Return 1
			End If
		End Get
		Set
			' The setter stores the value as given and the range is applied only when reading, so
			' 90 written here reads back as 60.
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoPlayWaitTime", value, RegistryValueKind.DWord)
		End Set
	End Property

	''' <summary>
	''' Reading this flag also brings the Run entry into line with it: when on, the entry is
	''' rewritten with the current executable path, so a moved executable is picked up on the next
	''' read; when off or missing, the entry is removed.
	''' </summary>
	Friend Shared Property Option_AutoStartUp() As Boolean
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoStartUp", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				If CInt(x) = 1 Then
					' The path is wrapped in quotes so that a folder name containing spaces stays
					' a single command in the Run entry.
					Registry.SetValue(REG_KEY_RUN, "e-haSaver", """" & EXE_PATH & """", RegistryValueKind.String)
					Return True
				Else
					' OpenSubKey on CurrentUser takes a path relative to the hive, hence the
					' prefix removal; the True argument opens the key for writing so the value can
					' be deleted.
					Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey(REG_KEY_RUN.Replace("HKEY_CURRENT_USER\", ""), True)
					' False suppresses the exception for a missing value, so deleting is harmless
					' when auto-start was never on.
					Call k.DeleteValue("e-haSaver", False)
					k.Close()
					Return False
				End If
			Else 'Registory Not Found
				Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey(REG_KEY_RUN.Replace("HKEY_CURRENT_USER\", ""), True)
				Call k.DeleteValue("e-haSaver", False)
				k.Close()
				' The flag is recorded as off only after the Run entry has been removed.
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoStartUp", 0, RegistryValueKind.DWord)
				Return False
			End If
		End Get
		Set
			' The Run entry and the flag are written together so they stay in step; on enable the
			' entry is written first, and on disable it is removed before the flag is cleared.
			If value Then
				Registry.SetValue(REG_KEY_RUN, "e-haSaver", """" & EXE_PATH & """", RegistryValueKind.String)
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoStartUp", 1, RegistryValueKind.DWord)
			Else
				Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey(REG_KEY_RUN.Replace("HKEY_CURRENT_USER\", ""), True)
				Call k.DeleteValue("e-haSaver", False)
				k.Close()
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "AutoStartUp", 0, RegistryValueKind.DWord)
			End If
		End Set
	End Property


	Friend Shared Property Option_MouseCursor() As Boolean
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "MouseCursor", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				If CInt(x) = 1 Then
					Return True
				Else
					Return False
				End If
			Else 'Registory Not Found
				' Defaults to off like the other Option flags; only a stored 1 turns it on.
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "MouseCursor", 0, RegistryValueKind.DWord)
				Return False
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "MouseCursor", Function() As Integer
																												 If value = True Then
																													 Return 1
																												 Else
																													 Return 0
																												 End If
																											 End Function(), RegistryValueKind.DWord)
		End Set
	End Property


	Friend Shared Property Option_ShowFullOption() As Boolean
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "ShowFullOption", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				If CInt(x) = 1 Then
					Return True
				Else
					Return False
				End If
			Else 'Registory Not Found
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "ShowFullOption", 0, RegistryValueKind.DWord)
				Return False
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "ShowFullOption", Function() As Integer
																											 If value = True Then
																												 Return 1
																											 Else
																												 Return 0
																											 End If
																										 End Function(), RegistryValueKind.DWord)
		End Set
	End Property


	Friend Shared Property Option_StartUpMinimized() As Boolean
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "StartUpMinimized", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				If CInt(x) = 1 Then
					Return True
				Else
					Return False
				End If
			Else 'Registory Not Found
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "StartUpMinimized", 0, RegistryValueKind.DWord)
				Return False
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "StartUpMinimized", Function() As Integer
																												 If value = True Then
																													 Return 1
																												 Else
																													 Return 0
																												 End If
																											 End Function(), RegistryValueKind.DWord)
		End Set
	End Property


	''' <summary>
	''' Holds the display name in trimmed form, the same form DisplayDevice.GetDeviceString compares
	''' against.
	''' </summary>
	Friend Shared Property Option_DisplayDeviceName() As String
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "DisplayDeviceName", Nothing)

			' Any string is accepted, including one naming a display that is no longer connected;
			' this getter makes no check against the present devices.
			If x IsNot Nothing AndAlso TypeOf (x) Is String Then
				Return CStr(x)
			Else 'Registory Not Found
				' The default is the primary screen's device name after GetTrimmedDeviceName drops
				' everything up to the last backslash, so \\.\DISPLAY1 becomes DISPLAY1.
				Dim s As String = DisplayDevice.GetTrimmedDeviceName(Screen.PrimaryScreen)
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "DisplayDeviceName", s, RegistryValueKind.String)
				Return s
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option", "DisplayDeviceName", value, RegistryValueKind.String)
		End Set
	End Property

#End Region

	''' <summary>
	''' The mode is stored as its name text rather than a number, and the getter returns whatever
	''' string is present without checking it against known mode names.
	''' </summary>
	Friend Shared Property ImageSettings_InterpolationMode() As String
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option\ImageSettings", "InterpolationMode", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is String Then
				Return CStr(x)
			Else 'Registory Not Found
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option\ImageSettings", "InterpolationMode", "Bilinear", RegistryValueKind.String)
				Return "Bilinear"
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option\ImageSettings", "InterpolationMode", value, RegistryValueKind.String)
		End Set
	End Property

	Friend Shared Property ImageSettings_SizeMode() As String
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option\ImageSettings", "SizeMode", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is String Then
				Return CStr(x)
			Else 'Registory Not Found
				' FixedAspectRatio is the default; as with the interpolation mode, any stored
				' string comes back unchanged.
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option\ImageSettings", "SizeMode", "FixedAspectRatio", RegistryValueKind.String)
				Return "FixedAspectRatio"
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option\ImageSettings", "SizeMode", value, RegistryValueKind.String)
		End Set
	End Property

	''' <summary>
	''' A column width counts as saved only when it is greater than 1: a stored 120 returns 120,
	''' while a stored 0, 1 or negative width is replaced by 0 and 0 is returned, so 0 means no
	''' saved width.
	''' </summary>
	Friend Shared Property ColumnsWidth_AutoPlay() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "AutoPlay", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 AndAlso CInt(x) > 1 Then
				Return CInt(x)
			Else
				' This branch also runs for a stored 1, so that value is rewritten to 0 when it is
				' read.
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "AutoPlay", 0, RegistryValueKind.DWord)
				Return 0
			End If
		End Get
		Set
			' The setter applies no lower bound; a width of 1 written here reads back as 0.
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "AutoPlay", value, RegistryValueKind.DWord)
		End Set
	End Property

	Friend Shared Property ColumnsWidth_Delete() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Delete", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 AndAlso CInt(x) > 1 Then
				Return CInt(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Delete", 0, RegistryValueKind.DWord)
				Return 0
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Delete", value, RegistryValueKind.DWord)
		End Set
	End Property

	Friend Shared Property ColumnsWidth_Name() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Name", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 AndAlso CInt(x) > 1 Then
				Return CInt(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Name", 0, RegistryValueKind.DWord)
				Return 0
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Name", value, RegistryValueKind.DWord)
		End Set
	End Property

	Friend Shared Property ColumnsWidth_RegistrationDate() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "RegistrationDate", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 AndAlso CInt(x) > 1 Then
				Return CInt(x)
			Else 'Registory Not Found
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "RegistrationDate", 0, RegistryValueKind.DWord)
				Return 0
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "RegistrationDate", value, RegistryValueKind.DWord)
		End Set
	End Property


	Friend Shared Property ColumnsWidth_Show() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Show", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 AndAlso CInt(x) > 1 Then
				Return CInt(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Show", 0, RegistryValueKind.DWord)
				Return 0
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\ColumnsWidth", "Show", value, RegistryValueKind.DWord)
		End Set
	End Property


	''' <summary>
	''' Sort column and order are free strings that default to RegistrationDate and Ascending, and
	''' the getter does not validate them.
	''' </summary>
	Friend Shared Property SortSettings_Column() As String
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\SortSettings", "Column", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is String Then
				Return CStr(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\SortSettings", "Column", "RegistrationDate", RegistryValueKind.String)
				Return "RegistrationDate"
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\SortSettings", "Column", value, RegistryValueKind.String)
		End Set
	End Property

	Friend Shared Property SortSettings_Order() As String
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\SortSettings", "Order", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is String Then
				Return CStr(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\SortSettings", "Order", "Ascending", RegistryValueKind.String)
				Return "Ascending"
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\SortSettings", "Order", value, RegistryValueKind.String)
		End Set
	End Property


	''' <summary>
	''' The position defaults to the primary screen's top-left corner; any Int32 is returned as
	''' stored, including negative coordinates or a position on a monitor that is no longer
	''' attached.
	''' </summary>
	Friend Shared Property WindowBounds_X() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "X", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				Return CInt(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "X", Screen.PrimaryScreen.Bounds.X, RegistryValueKind.DWord)
				Return Screen.PrimaryScreen.Bounds.X
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "X", value, RegistryValueKind.DWord)
		End Set
	End Property

	Friend Shared Property WindowBounds_Y() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Y", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				Return CInt(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Y", Screen.PrimaryScreen.Bounds.Y, RegistryValueKind.DWord)
				Return Screen.PrimaryScreen.Bounds.Y
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Y", value, RegistryValueKind.DWord)
		End Set
	End Property


	''' <summary>
	''' The default size is 640 by 480; Width and Height fall back independently, so one can be
	''' saved while the other takes its default.
	''' </summary>
	Friend Shared Property WindowBounds_Width() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Width", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				Return CInt(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Width", 640, RegistryValueKind.DWord)
				Return 640
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Width", value, RegistryValueKind.DWord)
		End Set
	End Property

	Friend Shared Property WindowBounds_Height() As Integer
		Get
			Dim x As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Height", Nothing)

			If x IsNot Nothing AndAlso TypeOf (x) Is Int32 Then
				Return CInt(x)
			Else
				Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Height", 480, RegistryValueKind.DWord)
				Return 480
			End If
		End Get
		Set
			Registry.SetValue("HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\WindowBounds", "Height", value, RegistryValueKind.DWord)
		End Set
	End Property


End Class
