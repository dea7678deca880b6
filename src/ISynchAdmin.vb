' Defines the operations a view offers for binding sync-group data, optionally filtered by agency
' and clinic, switching read-only modes, and exposing its currently bound item.
Imports TALMEBEX.SystemWide.SynchAdmin.Interface
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities

Public Interface ISynchAdmin
    Sub BindData()
    ''' <summary>
    ''' The clinic argument is nullable, so callers can bind without a clinic.
    ''' </summary>
    Sub BindData(ByVal ffLocalAgencyId As Short, ByVal ffClinicId As Nullable(Of Integer))
    Sub SetFocus()
    Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)
    Sub MakeReadOnly(ByVal value As Boolean)
    Sub MakeReadOnlyAdd()
    Sub EditReadOnlyNDT(ByVal value As Boolean)
    Sub PrepareToClose()

    ''' <summary>
    ''' Callers can read it but not set it.
    ''' </summary>
    ReadOnly property CurrentBoundItem() As cSyncGroup

End Interface
