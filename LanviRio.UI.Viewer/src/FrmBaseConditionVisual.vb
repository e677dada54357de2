''' <summary>
''' This adds nothing to FrmBaseCondition, but unlike it, this class can be instantiated.
''' </summary>
Public Class FrmBaseConditionVisual
    Inherits FrmBaseCondition

End Class
