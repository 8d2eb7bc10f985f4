Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports Selranix.QuantityBrowser.Server.Bus.Common

Public Class SBTemp


	''' <summary>
	'''     Converts an element to a string providing a pretty indent ("Indent"). Use when preparing a
	'''     response to be shown on a page (which usually removes extra spaces, tabs, etc., except when those spaces
	'''     are written in the <Pre></Pre> tag.
	''' </summary>
	''' <param name="voElement">The root element of an xml object.</param>
	''' <returns>An string in xml format.</returns>
	Public Shared Function LinqXElementToString(ByVal voElement As XElement) As String

		Dim vsBuilder As New StringBuilder
		Dim vsWriter As New StringWriter
		Dim vxSettings As New XmlWriterSettings()

		' Output starts at the element itself, with no XML declaration.
		vxSettings.OmitXmlDeclaration = True
		vxSettings.Indent = True
		Dim vxWriter As XmlWriter = XmlWriter.Create(vsBuilder, vxSettings)
		voElement.Save(vxWriter)
		' Closing flushes the writer; reading the builder before this could return incomplete
		' text.
		vxWriter.Close()
		vxWriter = Nothing
		vxSettings = Nothing

		Return vsBuilder.ToString

	End Function


End Class
