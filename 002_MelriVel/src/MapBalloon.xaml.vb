' Balloon control with a single Text dependency property, grouped under Common in the designer,
' for its XAML to set or bind.
Imports System.ComponentModel
Imports System.Windows

Public Class MapBalloon

#Region "Dependency Propperties"
    ''' <summary>
    ''' Defaults to an empty string, so an unset balloon reads as empty rather than Nothing.
    ''' </summary>
    Public Shared TextProperty As DependencyProperty = DependencyProperty.Register("Text", GetType(String),
                                                                                            GetType(MapBalloon), New UIPropertyMetadata(String.Empty))

    <Category("Common")>
    Public Property Text() As String
        Get
            Return GetValue(TextProperty)
        End Get
        Set(ByVal value As String)
            SetValue(TextProperty, value)
        End Set
    End Property

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
