' Plain stand-in for IE's MSHTML interop assembly (Microsoft.mshtml), which only Windows has and NuGet
' does not serve. It holds only the types and members that WebUtil.SetWebBrowserIFrameNothing uses, so
' the library builds; it renders nothing, and only IE's renderer hands out such a document.

''' <summary>The document of a page loaded in a WebBrowser.</summary>
Public Interface HTMLDocument
    Function getElementsByTagName(ByVal v As String) As IHTMLElementCollection
End Interface

''' <summary>The elements of a document, enumerable.</summary>
Public Interface IHTMLElementCollection
    Inherits IEnumerable
End Interface

''' <summary>An iframe element.</summary>
Public Interface HTMLIFrame
    Property src As String
End Interface
