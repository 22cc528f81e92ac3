Namespace XMLConverter
''' <summary>
''' The flat button that every form of the program uses: a Button with a tool-tip text and its own
''' image alignment values.
''' </summary>
Public Class XPButton
    Inherits System.Windows.Forms.Button

    ''' <summary>
    ''' Each of these five values maps to one base ContentAlignment in the ImageAlign setter.
    ''' </summary>
    Public Enum ImageAligns
        Left
        Right
        Top
        Bottom
        Center
    End Enum

    ''' <summary>
    ''' Each button owns its own ToolTip, and SetToolTip binds the text to this button only.
    ''' </summary>
    Private tip As New System.Windows.Forms.ToolTip
    Private tipText As String = ""
    ''' <summary>
    ''' Starts at Center, which the setter maps to MiddleCenter.
    ''' </summary>
    Private align As ImageAligns = ImageAligns.Center

    Public Property ButtonTipText() As String
        Get
            Return tipText
        End Get
        Set(ByVal Value As String)
            ' Kept here so the getter returns the text as set.
            tipText = Value
            tip.SetToolTip(Me, Value)
        End Set
    End Property

    ''' <summary>
    ''' Shadows only hides the base property: code reaching ImageAlign through a Button reference
    ''' sets the base value and leaves align unchanged.
    ''' </summary>
    Public Shadows Property ImageAlign() As ImageAligns
        Get
            Return align
        End Get
        Set(ByVal Value As ImageAligns)
            align = Value
            ' Any value outside the four named cases, Center included, falls to MiddleCenter.
            Select Case Value
                Case ImageAligns.Left : MyBase.ImageAlign = ContentAlignment.MiddleLeft
                Case ImageAligns.Right : MyBase.ImageAlign = ContentAlignment.MiddleRight
                Case ImageAligns.Top : MyBase.ImageAlign = ContentAlignment.TopCenter
                Case ImageAligns.Bottom : MyBase.ImageAlign = ContentAlignment.BottomCenter
                Case Else : MyBase.ImageAlign = ContentAlignment.MiddleCenter
            End Select
        End Set
    End Property
End Class
End Namespace
