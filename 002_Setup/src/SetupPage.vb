''' <summary>
''' Contract a wizard page implements for moving back and forward.
''' </summary>
Public Interface SetupPage
    Event GoNext()
    ReadOnly Property HasNextPage() As Boolean
    ReadOnly Property HasLastPage() As Boolean
    Function GetNextPage() As Form

    Function GetLastPage() As Form
End Interface
