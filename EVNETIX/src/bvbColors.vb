' Converts a Color to and from space-separated "R G B" text such as "255 128 0", dropping alpha.
' Parsing splits the text with ParseLine from bvbcsgl.
Option Explicit On
Imports System
Imports System.Drawing
Imports bvbcsgl

Public Class bvbColors
	Public Shared Function ColorToRGBString(ByVal actColor As Color) As String
		ColorToRGBString = actColor.R.ToString + " "
        ColorToRGBString = ColorToRGBString + actColor.G.ToString + " "
		ColorToRGBString = ColorToRGBString + actColor.B.ToString
	End Function
	Public Shared Function RGBStringToColor(ByVal strColor As String) As Color
		RGBStringToColor = New Color
		Dim arr() As String = ParseLine(strColor, " ")
		' Convert.ToInt32 throws on non-numeric parts, and Color.FromArgb throws on values outside
		' 0 to 255.
		RGBStringToColor = Color.FromArgb(Convert.ToInt32(arr(0)), Convert.ToInt32(arr(1)), Convert.ToInt32(arr(2)))
	End Function
End Class
