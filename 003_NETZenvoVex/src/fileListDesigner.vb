' Cuts the file list's design-time properties, once the base designer fills them, down to a fixed
' set of names, including its own filter property.
Imports System.Windows.Forms.Design

Public Class fileListDesigner

    Inherits ControlDesigner


    Protected Overrides Sub PreFilterProperties(properties As System.Collections.IDictionary)

        MyBase.PreFilterProperties(properties)

        Dim pList As List(Of DictionaryEntry) = properties.Cast(Of DictionaryEntry).ToList()
        Dim validProps As String() = {"Anchor", "BackColor", "BorderStyle", "Dock", "Enabled", "filter", "Font", "ForeColor", "Location", "Name", "Size", "TabIndex", "TabStop", "Visible"}

        For i = pList.Count - 1 To 0 Step -1
            ' Matching is case-sensitive, so "filter" must stay lowercase to match the property
            ' name.
            If Not validProps.Any(Function(s) pList(i).Key.ToString().Trim = s OrElse pList(i).Key.ToString().Trim.StartsWith(s & "_")) Then
                properties.Remove(pList(i).Key.ToString())
            End If
        Next

    End Sub


End Class
