' Cuts the control's design-time property list, once the base designer has filled it, down to the
' names kept in a fixed list.
Imports System.Windows.Forms.Design

Public Class dirListDesigner

    Inherits ControlDesigner

    Protected Overrides Sub PreFilterProperties(properties As System.Collections.IDictionary)

        MyBase.PreFilterProperties(properties)

        Dim pList As List(Of DictionaryEntry) = properties.Cast(Of DictionaryEntry).ToList()
        Dim validProps As String() = {"Anchor", "BackColor", "BorderStyle", "Dock", "Enabled", "Font", "ForeColor", "Location", "Name", "Size", "TabIndex", "TabStop", "Visible"}

        For i = pList.Count - 1 To 0 Step -1
            ' Match is exact and case-sensitive after trimming, or on a listed name plus
            ' underscore: "Size" stays, "Text" goes.
            If Not validProps.Any(Function(s) pList(i).Key.ToString().Trim = s OrElse pList(i).Key.ToString().Trim.StartsWith(s & "_")) Then
                properties.Remove(pList(i).Key.ToString())
            End If
        Next

    End Sub

End Class
