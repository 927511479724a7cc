''' <summary>
''' An element designer that works alone: while it is active, ContentDesigner draws none of the
''' content's own grips.
''' </summary>
Public Interface IElementDesignerExclusive
    Inherits IElementDesigner
End Interface
