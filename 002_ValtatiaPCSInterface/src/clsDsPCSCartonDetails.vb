Partial Friend NotInheritable Class clsDbPCSCartonDetails

    ''' <summary>
    ''' Typed data set holding the "CartonDetails" table, which the GetDataSet methods fill.
    ''' </summary>
    Friend Class clsDsPCSCartonDetails
        Inherits DataSet

        Private ReadOnly m_dtCartonDetails As New clsDtPCSCartonDetails()

        Public Sub New()
            MyBase.New()
            DataSetName = "clsDsPCSCartonDetails"
            Tables.Add(m_dtCartonDetails)
        End Sub

        Public ReadOnly Property CartonDetails As clsDtPCSCartonDetails
            Get
                Return m_dtCartonDetails
            End Get
        End Property
    End Class

End Class
