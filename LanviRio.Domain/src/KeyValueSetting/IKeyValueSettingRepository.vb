Namespace KeyValueSetting
	''' <summary>
	''' Key-value settings store with Load and Save calls that take no parameters; it reads and
	''' writes the public properties of its KeyValueContainer.
	''' </summary>
	Public Interface IKeyValueSettingRepository
		ReadOnly Property KeyValueContainer As IKeyValueContainer

		Sub Load()
		Sub Save()
	End Interface

	''' <summary>
	''' Marks a settings object whose public properties are stored as keys and values; a property
	''' that is itself an IKeyValueContainer is stored under its name as prefix.
	''' </summary>
	Public Interface IKeyValueContainer
	End Interface
End Namespace
