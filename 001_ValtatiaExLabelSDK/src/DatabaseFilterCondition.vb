''' <summary>
''' Specifies the condition to be used in the filter expression.
''' </summary>
Public Enum DatabaseFilterCondition
    ''' <summary>
    ''' Applies an "And" condition to the filter expression
    ''' </summary>
    [And]
    ''' <summary>
    ''' Applies an "Or" condition to the filter expression
    ''' </summary>
    [Or]
End Enum
