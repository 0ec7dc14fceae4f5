''' <summary>
''' A save that runs beside a drag in the main window: the block or contents being dragged, what
''' kind of save it is and how far it has come.
''' </summary>
Friend Class AsyncSaveJob

    Public Enum JobType
        Contents
        FactoryBlockAdd
        CustomBlockAdd
        LibraryDrag
    End Enum

    ''' <summary>
    ''' Running is 0, so a new job runs until it ends in Error or Finished; Finished is the last, as
    ''' the callers wait while the status is below it.
    ''' </summary>
    Public Enum JobStatus
        Running
        [Error]
        Finished
    End Enum

    Public ReadOnly Kind As JobType
    Public ReadOnly Data As Object
    Public Status As JobStatus
    Public HTMLCIDStatus As JobStatus

    Public Sub New(ByVal eKind As JobType, ByVal oData As Object)
        Kind = eKind
        Data = oData
    End Sub
End Class
