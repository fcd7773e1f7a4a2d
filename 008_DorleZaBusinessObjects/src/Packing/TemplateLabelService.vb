' Caches template layout files as byte arrays keyed by template id. The cache is loaded once at
' construction from templates flagged PrintFromByte that have a file path, and lookups return
' Nothing for any id not cached.
Imports Torvovia.Interfaces

Namespace Packing
	Public Class TemplateLabelService
		Implements ITemplateLabelService

		Private mSysArgs As ISystemArguments
		Private _templateLayoutByteCache As New System.Collections.Generic.Dictionary(Of Integer, Byte())

		Public Sub New(sysArgs As ISystemArguments)
			mSysArgs = sysArgs
			LoadCache()
		End Sub

		Private Sub LoadCache()
			_templateLayoutByteCache.Clear()
			Dim templates = (New FixedLabelTemplate(mSysArgs)).ListAsFixedLabelTemplatesByDeletedDate(Now)
			For Each template In templates.Where(Function(t) t.PrintFromByte)
				If Not String.IsNullOrEmpty(template.TemplateFilePath) Then
					' A missing or unreadable file throws here and fails the constructor, and a
					' duplicate template id makes Add throw.
					Dim byteArray = System.IO.File.ReadAllBytes(template.TemplateFilePath)
					_templateLayoutByteCache.Add(CInt(template.ID), byteArray)
				End If
			Next

		End Sub

		Public Function GetTemplateLayoutByteFromCache(fixedLabelTemplateId As Integer) As Byte() Implements ITemplateLabelService.GetTemplateLayoutByteFromCache
			Dim results As Byte()
			Try
				' A missing key throws KeyNotFoundException, which the Catch turns into Nothing.
				results = _templateLayoutByteCache(fixedLabelTemplateId)

			Catch ex As Exception
				results = Nothing
			End Try
			Return results
		End Function
	End Class

End Namespace
