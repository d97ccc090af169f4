'---------------------------------------------------------------------------
' ColorProperty.vb
' -- Designer value for a color. An empty current color means the default
'    color is in use.
'---------------------------------------------------------------------------


Imports System
Imports System.Drawing


'---------------------------------------------------------------------------
' ColorProperty
'---------------------------------------------------------------------------
Public Structure ColorProperty

    Private mDefaultColor As Color
    Private mCurrentColor As Color
    Private mblnIgnore As Boolean
    ' Records whether any member was set, so New ColorProperty reads as empty.
    Private mNotEmpty As Boolean

    Public Property DefaultColor() As Color
        Get
            Return mDefaultColor
        End Get
        Set(ByVal value As Color)
            ' Every setter marks the value not empty, except IsDefault = True and
            ' IsEmpty = True.
            mNotEmpty = True
            mDefaultColor = value
        End Set
    End Property

    Public Property CurrentColor() As Color
        Get
            Return mCurrentColor
        End Get
        Set(ByVal value As Color)
            mNotEmpty = True
            mCurrentColor = value
        End Set
    End Property

    Public Property Ignore() As Boolean
        Get
            Return mblnIgnore
        End Get
        Set(ByVal value As Boolean)
            mNotEmpty = True
            mblnIgnore = value
        End Set
    End Property

    ' Setting True clears the current color and marks the value empty.
    Public Property IsDefault() As Boolean
        Get
            Return mCurrentColor.IsEmpty
        End Get
        Set(ByVal value As Boolean)
            mNotEmpty = Not value
            If value Then mCurrentColor = Color.Empty
        End Set
    End Property

    Public Property IsEmpty() As Boolean
        Get
            Return Not mNotEmpty
        End Get
        Set(ByVal value As Boolean)
            mNotEmpty = Not value
        End Set
    End Property

    ' Returns the default color while no current color is set.
    Public Function GetAppropriateColor() As Object
        If IsDefault Then Return mDefaultColor
        Return mCurrentColor
    End Function

End Structure
