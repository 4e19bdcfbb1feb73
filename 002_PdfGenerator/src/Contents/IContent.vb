' Describes a content item through paired get and set methods for text size, horizontal alignment
' and height.
Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents
Public Interface IContent

    Function getTextSize() As TextSize
    Sub setTextSize(ByVal value As TextSize)

    Function getAlignHorizontal() As AlignHorizontal
    Sub setAlignHorizontal(ByVal value As AlignHorizontal)

    Function getHeight() As Single
    Sub setHeight(ByVal value As Single)

End Interface
End Namespace
