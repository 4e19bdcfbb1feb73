' Output contract: begin takes a QPInterface, an output file path and two Boolean flags; finish
' and finishEDU take no arguments.
Namespace PdfGenerator.Outputs
Public Interface IOutput

    '*************************************** METODOS **********************************'

    Sub begin(ByVal __QP As QPInterface, _
              ByVal __filePathOutput As String, _
              ByVal __isEDU As Boolean, ByVal __withoutEmptyBlocks As Boolean)
    Sub finish()
    Sub finishEDU()

End Interface
End Namespace
