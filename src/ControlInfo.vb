Imports System.Xml.Serialization

''' <summary>
''' The saved values of one control (or of the form), as ControlManager writes them to the layout file.
''' </summary>
Public Class ControlInfo

    Public Name As String
    Public Anchor As AnchorStyles
    <XmlIgnore()> Public BackColor As Color
    Public Dock As DockStyle
    <XmlIgnore()> Public Font As Font
    <XmlIgnore()> Public ForeColor As Color
    Public Location As Point
    Public Margin As Padding
    Public MaximumSize As Size
    Public MinimumSize As Size
    Public Padding As Padding
    Public Size As Size
    Public TabIndex As Integer
    Public Text As String

    ' XmlSerializer cannot write a Font and writes a Color as an empty element, so the font and the
    ' colours go into the file as the framework converters' invariant strings.
    Private Shared ReadOnly ColorConverter As New ColorConverter
    Private Shared ReadOnly FontConverter As New FontConverter

    <XmlElement("BackColor")>
    Public Property BackColorText As String
        Get
            Return ColorConverter.ConvertToInvariantString(BackColor)
        End Get
        Set(value As String)
            BackColor = ColorConverter.ConvertFromInvariantString(value)
        End Set
    End Property

    <XmlElement("Font")>
    Public Property FontText As String
        Get
            Return FontConverter.ConvertToInvariantString(Font)
        End Get
        Set(value As String)
            Font = FontConverter.ConvertFromInvariantString(value)
        End Set
    End Property

    <XmlElement("ForeColor")>
    Public Property ForeColorText As String
        Get
            Return ColorConverter.ConvertToInvariantString(ForeColor)
        End Get
        Set(value As String)
            ForeColor = ColorConverter.ConvertFromInvariantString(value)
        End Set
    End Property

End Class
