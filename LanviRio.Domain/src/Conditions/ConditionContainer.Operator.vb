Namespace Conditions
    Partial Public Class ConditionContainer

        ''' <summary>
        ''' How a container joins its children; the value is what the DALs store in
        ''' ConditionsOperator.
        ''' </summary>
        Public Enum ConditionsOperatorEnum
            [And] = 0
            [Or] = 1
        End Enum

    End Class
End Namespace
