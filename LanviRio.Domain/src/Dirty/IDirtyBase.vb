Namespace Dirty
	''' <summary>
	''' Dirty-tracking contract: MarkClean and MarkDirty, paired with the MarkedClean and
	''' MarkedDirty events, plus the PropertyChanged notice that collections forward.
	''' </summary>
	Public Interface IDirtyBase
		Inherits System.ComponentModel.INotifyPropertyChanged

		Event MarkedClean(sender As Object, e As EventArgs)
		Event MarkedDirty(sender As Object, e As EventArgs)

		Sub MarkClean()
		Sub MarkDirty()
		ReadOnly Property IsDirty As Boolean
	End Interface
End Namespace
