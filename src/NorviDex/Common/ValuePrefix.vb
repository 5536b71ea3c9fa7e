Namespace Common
	''' <summary>
	''' 単位付き数値
	''' </summary>
	Public Class ValuePrefix
		''' <summary>
		''' Value already scaled by prefix. For example, 4.7 with "k" means 4700.
		''' </summary>
		Public value As Double
		Public prefix As String
	End Class
End Namespace
