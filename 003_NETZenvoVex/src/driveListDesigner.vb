' Cuts the drive list's design-time properties, once the base designer fills them, down to a fixed
' set of names, which here leaves out BorderStyle.
Imports System.Windows.Forms.Design

Public Class driveListDesigner

    Inherits ControlDesigner


    Protected Overrides Sub PreFilterProperties(properties As System.Collections.IDictionary)

        MyBase.PreFilterProperties(properties)

        Dim pList As List(Of DictionaryEntry) = properties.Cast(Of DictionaryEntry).ToList()
        Dim validProps As String() = {"Anchor", "BackColor", "Dock", "Enabled", "Font", "ForeColor", "Location", "Name", "Size", "TabIndex", "TabStop", "Visible"}

        ' Keys come from a copy, so removing entries does not disturb the loop.
        For i = pList.Count - 1 To 0 Step -1
            If Not validProps.Any(Function(s) pList(i).Key.ToString().Trim = s OrElse pList(i).Key.ToString().Trim.StartsWith(s & "_")) Then
                properties.Remove(pList(i).Key.ToString())
            End If
        Next

    End Sub

End Class
