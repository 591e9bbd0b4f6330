' Rescales the fonts of a control's direct children from the AppliedDPI value under the current
' user's WindowMetrics registry key.
Imports Microsoft.Win32

Public Class updateFont

    Public Shared Sub refresh(ByVal userControl As Control)
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Control Panel\\Desktop\\WindowMetrics\\", False)
        Dim scale As Single = 0
        Dim dpi = key.GetValue("AppliedDPI")
        key.Close()

        ' A DPI of 96, 144 or 192 gives ×1.4, 120 gives ×1.12, and anything else ×1; a 10 pt font
        ' at 120 DPI becomes 11.2 pt.
        If dpi = 96 Or dpi = 144 Or dpi = 192 Then
            scale = 1.4
        ElseIf dpi = 120 Then
            scale = 1.12
        Else
            scale = 1
        End If

        ' Only direct children are rescaled, and each call multiplies the current size again.
        For Each c As Control In userControl.Controls
            Dim actualFont As Font = c.Font

            c.Font = New Font(actualFont.FontFamily, actualFont.Size * scale, actualFont.Style, GraphicsUnit.Point)
        Next

    End Sub

End Class
