Imports System.ComponentModel.Design
Imports InstrumentationLib

''' <summary>
''' The design-time parts in a designer host: the Led's smart-tag list, the LedScreenName list and
''' LightLedType's description converter.
''' </summary>
Public Class DesignerTests
    <Fact>
    Public Sub LedActionListOffersItsItemsAndInvertColorsSwapsTheColours()
        ' A DesignSurface over a UserControl gives a working IDesignerHost, so CreateComponent
        ' attaches the Led's own designer and a component change service.
        Using surface As New DesignSurface(GetType(UserControl))
            Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
            Dim led As Led = CType(host.CreateComponent(GetType(Led)), Led)
            Dim list As DesignerActionList = CType(host.GetDesigner(led), Leds.LedDesigner).ActionLists(0)
            ' The items a designer host builds from the list: its own public properties and methods.
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly
            ' IsSpecialName drops the property accessors, leaving only the list's declared
            ' properties and plain methods.
            Dim names = list.GetType().GetProperties(flags).Select(Function(p) p.Name).Concat(list.GetType().GetMethods(flags).Where(Function(m) Not m.IsSpecialName).Select(Function(m) m.Name))
            Assert.Equal({"ColorCenter", "ColorOut", "InvertColors"}, names.OrderBy(Function(n) n))
            Dim changed As New List(Of String)
            ' Each ComponentChanged names the member changed, so the list checks that both setters
            ' went through the descriptors, centre first.
            AddHandler CType(host, IComponentChangeService).ComponentChanged, Sub(sender, e) changed.Add(e.Member.Name)
            ' CallByName invokes InvertColors late-bound, by its name.
            CallByName(list, "InvertColors", CallType.Method)
            Assert.Equal({"ColorCenter", "ColorOut"}, changed)
            Assert.Equal(Color.Blue, led.ColorCenter)
            ' After the swap the centre is Blue and the outer White, the reverse of the Led's
            ' starting colours.
            Assert.Equal(Color.White, led.ColorOut)
        End Using
    End Sub

    <Fact>
    Public Sub LedScreenNameListsTheFirstEntryThenEveryScreenByItsSiteName()
        Using surface As New DesignSurface(GetType(UserControl))
            Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
            ' The Led between the two screens checks that only LedScreenMulticolor components are
            ' listed, by site name and in creation order, after the list's fixed first entry.
            host.CreateComponent(GetType(LedScreenMulticolor), "screenA")
            host.CreateComponent(GetType(Led), "lamp")
            host.CreateComponent(GetType(LedScreenMulticolor), "screenB")
            Dim converter As New LedScreenMulticolorTypeConverter()
            Dim values As ICollection = converter.GetStandardValues(New ContainerContext(host.Container))
            Assert.Equal({"-647763733", "screenA", "screenB"}, values.Cast(Of String)())
            ' Exclusive means a property grid offers only these values, with no free text.
            Assert.True(converter.GetStandardValuesExclusive(Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub LightLedTypeGoesToAndFromItsDescription()
        ' The converter is taken from the property's descriptor, as a property grid would take it.
        Dim converter As TypeConverter = TypeDescriptor.GetProperties(GetType(LedScreenMulticolor))("LightLedType").Converter
        Assert.Equal("По контуру", converter.ConvertTo(LedScreenMulticolor.enumLightLedType.kontur, GetType(String)))
        ' The Russian description text maps back to the member whose DescriptionAttribute holds
        ' it.
        Assert.Equal(LedScreenMulticolor.enumLightLedType.Inside, converter.ConvertFrom("Внутри светодиода"))
        ' A name with no description of that text is taken as the member's own name.
        Assert.Equal(LedScreenMulticolor.enumLightLedType.kontur, converter.ConvertFrom("kontur"))
    End Sub

    ''' <summary>
    ''' What a property grid hands a converter: here, only the container of the design.
    ''' </summary>
    Private NotInheritable Class ContainerContext
        Implements ITypeDescriptorContext
        ''' <summary>
        ''' GetStandardValues here needs only Container; Instance and PropertyDescriptor stay
        ''' Nothing, and GetService answers Nothing.
        ''' </summary>
        Private ReadOnly _container As IContainer
        Public Sub New(ByVal container As IContainer)
            _container = container
        End Sub
        Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
            Get
                Return _container
            End Get
        End Property
        Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
        Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
        ''' <summary>
        ''' Returning True lets a change go ahead; nothing listens to it here.
        ''' </summary>
        Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
            Return True
        End Function
        Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
        End Sub
        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Nothing
        End Function
    End Class
End Class
