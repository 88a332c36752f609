''' <summary>
''' Base component for all the Searches
''' </summary>
Public Interface ISearchResults
    ''' <summary>
    ''' All search components must export their result to excel
    ''' </summary>
    Function ExportToExcel()

    ''' <summary>
    ''' All Search tool results must be printable
    ''' </summary>
    Function PrintData()
End Interface
