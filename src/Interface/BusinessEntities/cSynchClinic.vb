Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' A sync group's synch clinic entry: the NDT server's computer name and database instance, and
    ''' who stored it when. The Local* and *Date fields are display forms filled by the translator.
    ''' </summary>
    Public Class cSynchClinic
        Inherits cSynchEntity

#Region " Attributes "

        Private _ndtComputerNm As String

#End Region

#Region " Properties "

        Public Property ID As Guid
        Public Property FFClinicID As Integer
        Public Property FFLocalAgencyID As Short

        Public Property NDTComputerNm() As String
            Get
                Return _ndtComputerNm
            End Get
            Set(ByVal value As String)
                SetValue(_ndtComputerNm, value)
            End Set
        End Property

        Public Property NDTInstanceNm As String
        Public Property AuthorizationKey As String
        Public Property InsertStfpID As Guid
        Public Property InsertDt As Date
        Public Property LocalInsertDt As Date
        Public Property ModifyStfpID As Guid
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifiedDate As String
        Public Property LocalModifiedDt As Date
        Public Property LocalModifiedDate As String
        Public Property DisconnectedClinicIn As Boolean?

#End Region

    End Class
End Namespace
