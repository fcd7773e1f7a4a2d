' Reads and writes public instance properties of the object by name through reflection, and
' exposes this as a default indexer so that obj("Name") = value works. Writes go through
' SetPropertyValue, which converts the incoming value to the property's type: Booleans become 0/1
' bytes, Bitmaps become encoded image bytes, empty strings become numeric zero, and values for
' Nullable properties become their underlying type. Lookups see only properties declared directly
' on the runtime type itself.
Imports System.Drawing

Namespace Dynamics
	Public Class NotDynamic
		Public Sub New()

		End Sub
		''' <summary>
		''' Hidden from designer serialization and property browsing, so the indexer never shows up
		''' as a property of its own.
		''' </summary>
		<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
			System.ComponentModel.Browsable(False)>
		Default Public Property Item(ByVal propertyName As String) As Object
			Get
				Return GetPropertyValue(propertyName)
			End Get
			Set(value As Object)
				SetPropertyValue(propertyName, value)
			End Set
		End Property

		Public Sub SetPropertyValue(ByVal propertyName As String, ByVal value As Object)
			' With DeclaredOnly, a property inherited from a base type is reported as not found;
			' GetPropertyValue looks properties up the same way.
			Dim propInfo As System.Reflection.PropertyInfo = Me.GetType().GetProperty(propertyName, System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
			' If not found, throw error
			If propInfo Is Nothing Then Throw New ArgumentException(String.Format("Property [{0}] not found.{1}", propertyName, vbCrLf))
			' The full type name is matched here, so only plain Byte properties, not Nullable
			' bytes, turn a Boolean into 1 or 0; any other value falls through to the general
			' handling below.
			Select Case propInfo.PropertyType.ToString
				Case "System.Byte" ' Fix for boolean values over 1
					If TypeOf value Is Boolean Then
						propInfo.SetValue(Me, IIf(CBool(value), CByte(1), CByte(0)), Nothing)
						Return
					End If
			End Select

			System.Console.WriteLine(propertyName)
			Try
				' Type.Name is the short name, for example Int32 rather than System.Int32, and
				' every Nullable property reads as Nullable`1 and so lands in Case Else.
				Select Case propInfo.PropertyType.Name
					Case "Byte[]"
						If value Is Nothing Then
							propInfo.SetValue(Me, value, Nothing)
						Else
							If (TypeOf (value) Is Bitmap) Then
								propInfo.SetValue(Me, (ConvertBitmapToByteArray(CType(value, Bitmap))), Nothing)
							Else
								propInfo.SetValue(Me, value, Nothing)
							End If
						End If
					' An empty string becomes 0 before Convert.ChangeType runs, so "" stores 0D in
					' a Decimal property and "12" stores 12D.
					Case "Integer", "Int16", "Int32", "Int64", "Single", "Double", "Decimal"
						If value.Equals("") Then
							value = 0
						End If
						propInfo.SetValue(Me, Convert.ChangeType(value, propInfo.PropertyType), Nothing)
					Case Else
						' Non-nullable types are assigned as they are, so the value must already
						' fit the property; for Nullable(Of Integer), "7" becomes 7, while "abc"
						' fails conversion and stores Nothing instead of throwing.
						Dim targetType As Type = Nullable.GetUnderlyingType(propInfo.PropertyType)
						If targetType Is Nothing Then
							propInfo.SetValue(Me, value, Nothing)
						Else
							Dim newValue As Object
							Try
								newValue = If(value Is Nothing, Nothing, Convert.ChangeType(value, targetType))
							Catch
								newValue = Nothing
							End Try

							propInfo.SetValue(Me, newValue, Nothing)
						End If

				End Select
			Catch ex As Exception
				' Any failure above is rethrown as an ArgumentException that names the property
				' and carries only the original message.
				Throw New ArgumentException(String.Format("SetPropertyValue Error: Unable to set Property [{0}] value. {1}", propertyName, ex.Message))
			End Try

		End Sub

		Public Function GetPropertyValue(ByVal propertyName As String) As Object
			Dim retval As Object

			Dim propInfo As System.Reflection.PropertyInfo =
					Me.GetType.GetProperty(propertyName, System.Reflection.BindingFlags.DeclaredOnly Or
																			 System.Reflection.BindingFlags.Public Or
																			 System.Reflection.BindingFlags.Instance)
			' If not found, throw error
			If propInfo Is Nothing Then Throw New ArgumentException(String.Format("Property [{0}] not found.{1}", propertyName, vbCrLf))

			retval = propInfo.GetValue(Me)
			Return retval

		End Function

		''' <summary>
		''' The array holds the whole encoded image file, not raw pixel data.
		''' </summary>
		Private Function ConvertBitmapToByteArray(value As Bitmap) As Byte()
			Dim result() As Byte
			Using ms As New System.IO.MemoryStream
				' Saving in RawFormat keeps the bitmap's own image format in the bytes; a bitmap
				' created in memory has no such format and is saved as PNG.
				value.Save(ms, If(value.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.MemoryBmp), System.Drawing.Imaging.ImageFormat.Png, value.RawFormat))
				result = ms.ToArray
			End Using
			Return result
		End Function

	End Class



End Namespace
