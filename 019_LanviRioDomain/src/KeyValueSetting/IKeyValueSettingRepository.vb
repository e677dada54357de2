Namespace KeyValueSetting
	''' <summary>
	''' Key-value settings store with Load and Save calls that take no parameters.
	''' </summary>
	Public Interface IKeyValueSettingRepository
		Sub Load()
		Sub Save()
	End Interface
End Namespace
