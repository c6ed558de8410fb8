''' <summary>
''' A view stacked in NavPanel. Back asks it for unsaved changes before it is removed.
''' </summary>
Public Interface INavControl
    ReadOnly Property SupportDirtyState() As Boolean
    ReadOnly Property Dirty() As Boolean
    Function SaveChanges() As Boolean
    Sub CancelChanges()
End Interface
