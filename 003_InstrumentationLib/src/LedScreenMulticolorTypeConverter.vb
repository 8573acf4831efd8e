' Builds a designer drop-down for a string property. It lists one fixed entry from StringTable,
' then the site name of each LedScreenMulticolor component in the same container.
Imports System.Collections.Generic

Imports System.ComponentModel
Imports System.Design

Public Class LedScreenMulticolorTypeConverter
    Inherits StringConverter
    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        ' Exclusive means the property grid offers only these values instead of free text.
        Return True
    End Function
    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Dim list As List(Of String) = New List(Of String)()
        ' Added first, so the list is never empty even when the container holds no matching
        ' components.
        list.Add(StringTable.GetStringById(-647763733))
        Dim component As IComponent
        For Each component In context.Container.Components
            If TypeOf component Is LedScreenMulticolor Then
                list.Add(component.Site.Name)
            End If
        Next
        Return New StandardValuesCollection(list)
    End Function

End Class
