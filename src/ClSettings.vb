' Holds user options and window geometry that ClSettingsProvider persists as XML. Each property
' maps to a named element under the declared root. The field initializers supply the defaults for
' a fresh instance and for any element that is absent when the file is deserialized. XmlSerializer
' needs public read/write properties and a parameterless constructor, and the class supplies the
' constructor implicitly.
Imports System.Drawing
Imports System.Xml.Serialization

<Serializable()> _
<XmlRootAttribute("ClXmlUnifier.ClSettings")> _
Public Class ClSettings


    ''' <summary>
    ''' False on a fresh instance; a loaded file carries whatever value was last saved.
    ''' </summary>
    Private _Saved As Boolean = False
    <XmlElementAttribute("Saved")> _
    Public Property Saved() As Boolean
        Get
            Return Me._Saved
        End Get
        Set(ByVal value As Boolean)
            Me._Saved = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to the screen origin (0,0).
    ''' </summary>
    Private _WindowLocation As Point = New Point(0, 0)
    <XmlElementAttribute("WindowLocation")> _
    Public Property WindowLocation() As Point
        Get
            Return Me._WindowLocation
        End Get
        Set(ByVal value As Point)
            Me._WindowLocation = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 640 by 480 pixels.
    ''' </summary>
    Private _WindowSize As Size = New Size(640, 480)
    <XmlElementAttribute("WindowSize")> _
    Public Property WindowSize() As Size
        Get
            Return Me._WindowSize
        End Get
        Set(ByVal value As Size)
            Me._WindowSize = value
        End Set
    End Property

    Private _IsNormalView As Boolean = False
    <XmlElementAttribute("IsNormalView")> _
    Public Property IsNormalView() As Boolean
        Get
            Return Me._IsNormalView
        End Get
        Set(ByVal value As Boolean)
            Me._IsNormalView = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string, so it must be parsed into the Integer that ClExcelUnifier's constructor
    ''' takes; the default is "85".
    ''' </summary>
    Private _Zoom As String = "85"
    <XmlElementAttribute("Zoom")> _
    Public Property Zoom() As String
        Get
            Return Me._Zoom
        End Get
        Set(ByVal value As String)
            Me._Zoom = value
        End Set
    End Property

    Private _Password As String = ""
    <XmlElementAttribute("Password")> _
    Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set(ByVal value As String)
            Me._Password = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from Password so that the saved file can carry a different password from the one
    ''' used to open it.
    ''' </summary>
    Private _PwSaving As String = ""
    <XmlElementAttribute("PwSaving")> _
    Public Property PwSaving() As String
        Get
            Return Me._PwSaving
        End Get
        Set(ByVal value As String)
            Me._PwSaving = value
        End Set
    End Property

    Private _UseSamePw As Boolean = False
    <XmlElementAttribute("UseSamePw")> _
    Public Property UseSamePw() As Boolean
        Get
            Return Me._UseSamePw
        End Get
        Set(ByVal value As Boolean)
            Me._UseSamePw = value
        End Set
    End Property


    ''' <summary>
    ''' Defaults to False, like every Boolean option here.
    ''' </summary>
    Private _HoldTimestamp As Boolean = False
    <XmlElementAttribute("HoldTimestamp")> _
    Public Property HoldTimestamp() As Boolean
        Get
            Return Me._HoldTimestamp
        End Get
        Set(ByVal value As Boolean)
            Me._HoldTimestamp = value
        End Set
    End Property


End Class
