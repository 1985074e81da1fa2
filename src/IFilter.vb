''' <summary>
''' Contract for an image filter that takes one Image and returns a resulting Image.
''' </summary>
Public Interface IFilter
    Function ExecuteFilter(inputImage As System.Drawing.Image) As System.Drawing.Image
End Interface
