''' <summary>
''' Type of update in the status of an object
''' </summary>
Public Enum StatusUpdateType As Integer
    ''' <summary>
    ''' The specified object was rotated
    ''' </summary>
    ObjectRotated = 0
    ''' <summary>
    ''' The specified object was moved
    ''' </summary>
    ObjectMoved = 1
    ''' <summary>
    ''' The specified object was deleted
    ''' </summary>
    ObjectDeleted = 2
    ''' <summary>
    ''' Specified as NULL = entire file was loaded
    ''' </summary>
    FileLoaded = 4
    ''' <summary>
    ''' Specified as NULL = entire file was saved
    ''' </summary>
    FileSaved = 5
    ''' <summary>
    ''' The selection of one or more objects was changed
    ''' </summary>
    SelectionChanged = 6
End Enum
