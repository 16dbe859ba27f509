''' <summary>
''' Specifies the operator to be used in the filter expression.
''' </summary>
Public Enum DatabaseFilterOperator
    ''' <summary>
    ''' Equals. Compares whether the field value equals the specified value.
    ''' </summary>
    Equals

    ''' <summary>
    ''' Does not equal. Compares whether the field value does not equal the specified value.
    ''' </summary>
    DoesNotEqual

    ''' <summary>
    ''' Is greater than. Compares whether the field value is greater than the specified value.
    ''' </summary>
    IsGreaterThan

    ''' <summary>
    ''' Is greater than or equal to. Compares whether the field value is greater than or equal to the specified value.
    ''' </summary>
    IsGreaterThanOrEqualTo

    ''' <summary>
    ''' Is less than. Compares whether the field value is less than the specified value.
    ''' </summary>
    IsLessThan

    ''' <summary>
    ''' Is less than or equal to. Compares whether the field value is less than or equal to the specified value.
    ''' </summary>
    IsLessThanOrEqualTo
End Enum
