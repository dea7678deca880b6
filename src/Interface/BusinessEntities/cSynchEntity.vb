Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' Base of the Synch Admin screen entities. It holds the new flag and the values loaded from the
    ''' service, and tells the bound view when a value that the user edits has changed.
    ''' </summary>
    Public MustInherit Class cSynchEntity
        Implements INotifyPropertyChanged

#Region " Attributes "

        Private ReadOnly _originalValues As New Dictionary(Of String, Object)

#End Region

#Region " Events "

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region " Properties "

        Public Property isNew As Boolean

        ''' <summary>
        ''' The values as loaded, by property name. The entity translators fill it.
        ''' </summary>
        Public ReadOnly Property OriginalValues() As Dictionary(Of String, Object)
            Get
                Return _originalValues
            End Get
        End Property

        ''' <summary>
        ''' True when a loaded property no longer holds its original value.
        ''' </summary>
        Public ReadOnly Property isChanged() As Boolean
            Get
                Return _originalValues.Keys.Any(Function(name) IsValueChanged(name))
            End Get
        End Property

#End Region

#Region " Methods "

        Protected Function IsValueChanged(ByVal name As String) As Boolean
            Return _originalValues.ContainsKey(name) AndAlso Not Object.Equals(_originalValues(name), CallByName(Me, name, CallType.Get))
        End Function

        ''' <summary>
        ''' Stores a value that the user edits and notifies the change.
        ''' </summary>
        Protected Sub SetValue(Of T)(ByRef field As T, ByVal value As T, <CallerMemberName()> Optional ByVal name As String = Nothing)
            If Object.Equals(field, value) Then Return
            field = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

#End Region

    End Class
End Namespace
