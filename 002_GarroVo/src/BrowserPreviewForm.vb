' Keeps an HTML element, a zoom level and whether a document completed.
Partial Friend Class BrowserPreviewForm

	'- Declarations
	Private m_oElm As HtmlElement
	Private m_iZoom As Integer
	Private m_bDocCompleted As Boolean

End Class
