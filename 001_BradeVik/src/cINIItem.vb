''' <summary>
''' Holds one INI setting as a plain data record: the key name, the name of an HTML control to read
''' from or write to, the value to read, the current value and a size to apply to a control. Each
''' public property reads or writes one field of a single private structure, with no checks or
''' conversion.
''' </summary>
Public Class cINIItem
	

	Public Property INIKeyName() As String
		Get
			Return muINISettings.sSettingName
		End Get
		Set(ByVal value As String)
			muINISettings.sSettingName = value
		End Set
	End Property
	Public Property ControlSizeToSet() As Int32
		Get
			Return muINISettings.iSizeToSet
		End Get
		Set(ByVal value As Int32)
			muINISettings.iSizeToSet = value
		End Set
	End Property
	Public Property HTMLControlNameToWrite() As String
		Get
			Return muINISettings.sControlToReadWrite
		End Get
		Set(ByVal value As String)
			muINISettings.sControlToReadWrite = value
		End Set
	End Property
	Public Property ValueToRead() As String
		Get
			Return muINISettings.sValueToRead
		End Get
		Set(ByVal value As String)
			muINISettings.sValueToRead = value
		End Set
	End Property
	Public Property Value() As String
		Get
			Return muINISettings.sValue
		End Get
		Set(ByVal value As String)
			muINISettings.sValue = value
		End Set
	End Property
	Private Structure INISettings
		Public sSettingName As String
		Public sControlToReadWrite As String
		Public sValueToRead As String
		Public sValue As String
		Public iSizeToSet As Int32
	End Structure

	Private muINISettings As INISettings
End Class
