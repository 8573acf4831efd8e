Imports System.Reflection
Imports System.Globalization
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing

#Region "Enum converter with description attribute"
Friend Module EnumExtensions
    Public NotInheritable Class DescriptionEnumConverter
        Inherits EnumConverter
        ''' <summary>
        ''' Kept so that ConvertTo and ConvertFrom can reflect over the fields of the enum this
        ''' converter was built for.
        ''' </summary>
        Private myEnumType As Type

        Public Sub New(ByVal myType As Type)
            MyBase.New(myType)
            myEnumType = myType
        End Sub

        ''' <summary>
        ''' Only strings are offered as a target; Type.GetType("System.String") is the same Type
        ''' object as GetType(String), so Is compares identity.
        ''' </summary>
        Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destType As Type) As Boolean

            Return (destType Is Type.GetType("System.String"))
        End Function

        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destType As Type) As Object

            ' A value with no member of its own, such as a combination, has no field to read.
            Dim name As String = [Enum].GetName(myEnumType, value)
            If name Is Nothing Then Return value.ToString()
            Dim fi As FieldInfo = myEnumType.GetField(name)
            Dim dna As DescriptionAttribute = _
         CType(Attribute.GetCustomAttribute(fi, GetType(DescriptionAttribute)), DescriptionAttribute)

            ' A member with no DescriptionAttribute is shown by its own name, so an enum can mix
            ' described and undescribed members.
            If Not dna Is Nothing Then
                Return dna.Description
            Else
                Return value.ToString()
            End If
        End Function

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean

            Return (sourceType Is Type.GetType("System.String"))
        End Function

        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object

            ' GetFields also returns the enum's instance field value__, which carries no
            ' DescriptionAttribute and so is never matched.
            For Each fi As FieldInfo In myEnumType.GetFields()
                Dim dna As DescriptionAttribute = _
               CType(Attribute.GetCustomAttribute(fi, GetType(DescriptionAttribute)), DescriptionAttribute)

                ' The first field whose description equals the text wins; a value that is not a
                ' String throws InvalidCastException at DirectCast.
                If (Not dna Is Nothing) AndAlso (DirectCast(value, String) = dna.Description) Then
                    Return [Enum].Parse(myEnumType, fi.Name)
                End If
            Next

            ' No description matched, so the text is parsed as a member name by Enum.Parse, which
            ' is case-sensitive here and throws ArgumentException for an unknown name.
            Return [Enum].Parse(myEnumType, DirectCast(value, String))
        End Function

    End Class

    ''' <summary>
    ''' The component's own property descriptor of that name, so a change made through it goes
    ''' through the designer.
    ''' </summary>
    Public Function GetPropertyByName(ByVal component As Object, ByVal name As String) As PropertyDescriptor
        ' The collection indexer returns Nothing for an unknown name, so a caller's SetValue on
        ' the result would then fail.
        Return TypeDescriptor.GetProperties(component)(name)
    End Function
End Module
#End Region

''' <summary>
''' The getters read the Led directly, while the setters go through its property descriptor, so each
''' change is reported to the designer host.
''' </summary>
Friend NotInheritable Class LedActionList
    Inherits System.ComponentModel.Design.DesignerActionList

    Dim myComponent As Led

    Public Sub New(ByVal component As IComponent)
        MyBase.New(component)
        ' DirectCast throws InvalidCastException if this list is built for any component other
        ' than a Led.
        myComponent = DirectCast(component, Led)
    End Sub

    Property ColorCenter() As Color
        Get
            Return myComponent.ColorCenter
        End Get
        Set(ByVal value As Color)
            EnumExtensions.GetPropertyByName(myComponent, "ColorCenter").SetValue(myComponent, value)
        End Set
    End Property

    Property ColorOut() As Color
        Get
            Return myComponent.ColorOut
        End Get
        Set(ByVal value As Color)
            EnumExtensions.GetPropertyByName(myComponent, "ColorOut").SetValue(myComponent, value)
        End Set
    End Property

    ''' <summary>
    ''' Color is a structure, so col keeps the old centre colour after ColorCenter is overwritten;
    ''' the centre setter runs first, then the outer one, each reporting its own change.
    ''' </summary>
    Public Sub InvertColors()
        Dim col As Color = myComponent.ColorCenter
        Me.ColorCenter = myComponent.ColorOut
        Me.ColorOut = col

    End Sub
End Class
