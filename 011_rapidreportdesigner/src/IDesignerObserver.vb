''' <summary>
''' A block of designer updates (Controller.UpdateBlock): the designer is brought up to date when
''' it is disposed.
''' </summary>
Public Interface IDesignerObserver
    Inherits IDisposable
End Interface
