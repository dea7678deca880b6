Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' A laptop's initialization record: its activation code and authorization key, and the four ID
    ''' ranges allocated to it. The *Display properties are the text forms that the view binds.
    ''' </summary>
    Public Class cLaptopInitialization
        Inherits cSynchEntity

#Region " Attributes "

        ''' <summary>
        ''' These are the backing fields for the four ID ranges. They change only through SetValue,
        ''' which skips equal values and raises PropertyChanged for the bound view.
        ''' </summary>
        Private _ffFamilyId As Integer
        Private _ffMemberId As Integer
        Private _fiNr As Integer
        Private _ffErrorId As Integer

#End Region

#Region " Properties "

        ''' <summary>
        ''' ID and the two keys are plain auto-properties, so assigning them raises no
        ''' PropertyChanged. isChanged still sees a change to them because the translator records
        ''' their loaded values.
        ''' </summary>
        Public Property ID As Guid
        ''' <summary>
        ''' The activation code.
        ''' </summary>
        Public Property InitialValidationKey As String
        Public Property AuthorizationKey As String

        Public Property FFFamilyID() As Integer
            Get
                Return _ffFamilyId
            End Get
            Set(ByVal value As Integer)
                SetValue(_ffFamilyId, value)
            End Set
        End Property

        Public Property FFMemberID() As Integer
            Get
                Return _ffMemberId
            End Get
            Set(ByVal value As Integer)
                SetValue(_ffMemberId, value)
            End Set
        End Property

        Public Property FINr() As Integer
            Get
                Return _fiNr
            End Get
            Set(ByVal value As Integer)
                SetValue(_fiNr, value)
            End Set
        End Property

        Public Property FFErrorID() As Integer
            Get
                Return _ffErrorId
            End Get
            Set(ByVal value As Integer)
                SetValue(_ffErrorId, value)
            End Set
        End Property

        ''' <summary>
        ''' Text that is not a whole number is taken as 0.
        ''' </summary>
        Public Property FFFamilyIDDisplay() As String
            Get
                Return FFFamilyID.ToString()
            End Get
            Set(ByVal value As String)
                ' For an edit made through FFFamilyIDDisplay, the change notice arrives under the
                ' name FFFamilyID, because SetValue takes its name from the caller, which is the
                ' numeric setter; the same holds for the other three Display properties.
                FFFamilyID = ToNumber(value)
            End Set
        End Property

        Public Property FFMemberIDDisplay() As String
            Get
                Return FFMemberID.ToString()
            End Get
            Set(ByVal value As String)
                FFMemberID = ToNumber(value)
            End Set
        End Property

        Public Property FINrDisplay() As String
            Get
                Return FINr.ToString()
            End Get
            Set(ByVal value As String)
                FINr = ToNumber(value)
            End Set
        End Property

        Public Property FFErrorIDDisplay() As String
            Get
                Return FFErrorID.ToString()
            End Get
            Set(ByVal value As String)
                FFErrorID = ToNumber(value)
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Makes a new activation code and authorization key.
        ''' </summary>
        Public Sub UpdateKeys()
            ' Guid format N gives 32 hex digits with no hyphens, so the activation code is 12
            ' upper-case characters from 0-9 and A-F. The authorization key comes from a second
            ' Guid in the default 36-character hyphenated form, so the two keys share nothing.
            InitialValidationKey = Guid.NewGuid().ToString("N").Substring(0, 12).ToUpperInvariant()
            AuthorizationKey = Guid.NewGuid().ToString().ToUpperInvariant()
        End Sub

        ''' <summary>
        ''' The name must equal the property name, because IsValueChanged reads the current value
        ''' with CallByName. A name that is missing from OriginalValues, as on a new placeholder
        ''' record, gives False; the same holds for the three checks below.
        ''' </summary>
        Public Function FamilyIDIsChanged() As Boolean
            Return IsValueChanged("FFFamilyID")
        End Function

        Public Function MemberIDIsChanged() As Boolean
            Return IsValueChanged("FFMemberID")
        End Function

        Public Function FINumberIsChanged() As Boolean
            Return IsValueChanged("FINr")
        End Function

        Public Function ErrorNumberIsChanged() As Boolean
            Return IsValueChanged("FFErrorID")
        End Function

        Private Shared Function ToNumber(ByVal value As String) As Integer
            Dim number As Integer
            ' The result of TryParse is ignored, because on failure it sets number to 0. Example:
            ' " 42 " gives 42, since spaces around the number are allowed, while "4x", Nothing or
            ' "2147483648" (too large for Integer) all give 0.
            Integer.TryParse(value, number)
            Return number
        End Function

#End Region

    End Class
End Namespace
