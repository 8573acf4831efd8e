' Holds QualityPaint, a group of three drawing-quality settings (compositing quality, smoothing
' mode and gamma correction for linear gradients), and a converter that lets a property grid show
' the group as an expandable node. The converter also lets the group be read or written as one
' semicolon-separated string. A QualityPaint bound to a control repaints that control whenever one
' of its settings changes. The converter writes the three values in a fixed order and expects them
' back in the same order.
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing

Public Class ClassMain

#Region "Качество отображения"

    ''' <summary>
    ''' Makes the designer and property grid use QualityPaintTypeConverter for this type, so it
    ''' expands into its three settings and can also be typed in as one string.
    ''' </summary>
    <TypeConverterAttribute(GetType(QualityPaintTypeConverter))> _
    Public Class QualityPaint
        ''' <summary>
        ''' Control that is refreshed after each change; it is Nothing when the parameterless
        ''' constructor is used, and then the setters only store the value.
        ''' </summary>
        Dim m_ctrl As Control
        ''' <summary>
        ''' Leaves the fields at the zero member of each enum and False, not at the HighQuality/True
        ''' defaults; ConvertFrom uses it and then sets all three.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Each setter repaints Ctrl, when there is one. Defaults are HighQuality, HighQuality and
        ''' True, which match the DefaultValue attributes below.
        ''' </summary>
        Public Sub New(ByVal Ctrl As Control, _
        Optional ByVal CompositingQualityValue As System.Drawing.Drawing2D.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality, _
        Optional ByVal SmoothingModeValue As System.Drawing.Drawing2D.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality, Optional ByVal GammaCorrectionValue As Boolean = True)
            ' The fields are written directly rather than through the properties, so building the
            ' object does not refresh Ctrl.
            m_ctrl = Ctrl
            Me._CompositingQuality = CompositingQualityValue
            Me._SmoothingMode = SmoothingModeValue
            Me._GammaCorrection = GammaCorrectionValue
        End Sub
        ''' <summary>
        ''' Качество отображения
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Category("Quality paint"), Description("Качество отображения составных изображений"), _
        RefreshProperties(RefreshProperties.Repaint), NotifyParentProperty(True), _
        DefaultValue(GetType(System.Drawing.Drawing2D.CompositingQuality), "HighQuality")> _
        Public Property CompositingQuality() As System.Drawing.Drawing2D.CompositingQuality
            Get
                Return _CompositingQuality
            End Get
            Set(ByVal Value As System.Drawing.Drawing2D.CompositingQuality)
                _CompositingQuality = Value
                If m_ctrl IsNot Nothing Then m_ctrl.Refresh()
            End Set
        End Property
        ''' <summary>
        ''' Сглаживание
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Category("Quality paint"), Description("Сглаживание"), _
        RefreshProperties(RefreshProperties.Repaint), NotifyParentProperty(True), _
        DefaultValue(GetType(System.Drawing.Drawing2D.SmoothingMode), "HighQuality")> _
        Public Property SmoothingMode() As System.Drawing.Drawing2D.SmoothingMode
            Get
                Return _SmoothingMode
            End Get
            Set(ByVal Value As System.Drawing.Drawing2D.SmoothingMode)
                _SmoothingMode = Value
                If m_ctrl IsNot Nothing Then m_ctrl.Refresh()
            End Set
        End Property
        ''' <summary>
        ''' Коррекция гаммы для линейного градиента
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Category("Quality paint"), Description("Коррекция гаммы для линейного градиента"), _
        RefreshProperties(RefreshProperties.Repaint), NotifyParentProperty(True), _
        DefaultValue(True)> _
        Public Property GammaCorrection() As Boolean
            Get
                Return _GammaCorrection
            End Get
            Set(ByVal Value As Boolean)
                _GammaCorrection = Value
                If m_ctrl IsNot Nothing Then m_ctrl.Refresh()
            End Set
        End Property
        Private _CompositingQuality As System.Drawing.Drawing2D.CompositingQuality
        Private _SmoothingMode As System.Drawing.Drawing2D.SmoothingMode

        Private _GammaCorrection As Boolean

    End Class

    Public Class QualityPaintTypeConverter
        Inherits ExpandableObjectConverter
        Public Overrides Function CanConvertFrom( _
ByVal context As ITypeDescriptorContext, _
ByVal sourceType As Type) As Boolean

            ' Accepting strings lets text edited in the property grid be parsed back into a
            ' QualityPaint.
            If sourceType Is GetType(String) Then
                Return True
            End If
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function 'CanConvertFrom

        Public Overrides Function ConvertFrom( _
ByVal context As ITypeDescriptorContext, _
ByVal culture As Globalization.CultureInfo, _
ByVal value As Object) As Object

            ' Create a return value.
            Dim ff As QualityPaint = New QualityPaint

            Try
                ' A value that is not a string skips the parsing and goes to the base converter
                ' below.
                If TypeOf value Is String Then

                    ' Get a String representation of the property.
                    Dim str As String = CType(value, String)

                    ' Create the return value from individual attribute strings
                    ' in a semicolon-separated string.
                    Dim parts() As String

                    ' Split the string assuming a single semicolon (';') as the
                    ' delimiter.
                    parts = str.Split(";")

                    ' Set CompositingQuality from the first part of the split string.
                    ff.CompositingQuality = _
                        System.Enum.Parse(GetType(CompositingQuality), parts(0))

                    ' Set SmoothingMode from the second part of the split string.
                    ff.SmoothingMode = _
                        System.Enum.Parse(GetType(SmoothingMode), parts(1))
                    ff.GammaCorrection = Boolean.Parse(parts(2))

                    ' Return the new attributes..
                    Return ff
                End If
            Catch exc As SystemException
                ' Any SystemException from parsing ends here, such as a name that is not an enum
                ' member, a flag that is not True or False, or fewer than three parts. Each is
                ' reported as an ArgumentException for value.
                Throw New ArgumentException( _
                    "Can not convert to type Color", "value")
            End Try

            ' For types other than String the base converter decides, and it throws
            ' NotSupportedException when it cannot convert.
            Return MyBase.ConvertFrom(context, culture, value)

        End Function 'ConvertFrom

        ''' <summary>
        ''' destinationType is not checked; the answer is always the string form, in the order
        ''' ConvertFrom reads, e.g. "HighQuality;HighQuality;True" for the constructor defaults.
        ''' </summary>
        Public Overrides Function ConvertTo( _
ByVal context As ITypeDescriptorContext, _
ByVal culture As Globalization.CultureInfo, _
ByVal value As Object, _
ByVal destinationType As Type) As Object

            Dim ff As QualityPaint
            Try
                ff = CType(value, QualityPaint)
                Return ff.CompositingQuality.ToString & ";" & ff.SmoothingMode.ToString & ";" & ff.GammaCorrection.ToString

            Catch ex As Exception
                ' A value that is Nothing or not a QualityPaint lands here; the error is only
                ' traced and Nothing is returned instead of a string.
                Trace.WriteLine("Error: " & ex.ToString)
                Return Nothing
            Finally
                ff = Nothing
            End Try

        End Function 'ConvertTo
    End Class

#End Region

End Class
