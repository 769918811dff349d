Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports Xceed.Wpf.Toolkit

''' <summary>
''' The admin box inside the kiosk's ChildWindow: the admin password, then a menu to change the
''' project key or close the application; or, with doShowProjKey, the project key field at once.
''' </summary>
Public Class MenuControl

#Region "Dependency Properties"
    Public Shared doShowProjKeyProperty As DependencyProperty = DependencyProperty.Register("doShowProjKey", GetType(Boolean),
                                                                                            GetType(MenuControl), New UIPropertyMetadata(False))
    ''' <summary>
    ''' When True, the key already loaded is refused too, so a new project must be chosen.
    ''' </summary>
    Public Shared doRequireProjKeyChangeProperty As DependencyProperty = DependencyProperty.Register("doRequireProjKeyChange", GetType(Boolean),
                                                                                            GetType(MenuControl), New UIPropertyMetadata(False))

    <Category("Common")>
    Public Property doShowProjKey() As Boolean
        Get
            Return GetValue(doShowProjKeyProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(doShowProjKeyProperty, value)
        End Set
    End Property
    <Category("Common")>
    Public Property doRequireProjKeyChange() As Boolean
        Get
            Return GetValue(doRequireProjKeyChangeProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(doRequireProjKeyChangeProperty, value)
        End Set
    End Property
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Methods"
    ''' <summary>
    ''' Shows one of the three panels and clears the fields and messages.
    ''' </summary>
    Private Sub ShowPanel(pnl As StackPanel)
        For Each p As StackPanel In {pnlPassword, pnlMenu, pnlProjKey}
            p.Visibility = If(p Is pnl, Visibility.Visible, Visibility.Collapsed)
        Next
        txtPass.Clear()
        txtPassError.Text = ""
        txtProjError.Text = ""
        If pnl Is pnlProjKey Then txtProjChange.Text = ""
    End Sub

    ''' <summary>
    ''' The ChildWindow that holds this control.
    ''' </summary>
    Private Function HostWindow() As ChildWindow
        Return VisualTreeHelperExtensions.FindAncestor(Of ChildWindow)(Me)
    End Function

    Private Shared Function SettingsFile() As String
        Return GlobalVars.appDataFolder & "\settings.xml"
    End Function
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Each time the box opens it starts on the password, or on the key field with doShowProjKey.
    ''' </summary>
    Private Sub MenuControl_IsVisibleChanged(sender As Object, e As DependencyPropertyChangedEventArgs) Handles Me.IsVisibleChanged
        If Not IsVisible Then Return
        ShowPanel(If(doShowProjKey, pnlProjKey, pnlPassword))
    End Sub

    Private Sub btnPassOk_Click(sender As Object, e As RoutedEventArgs) Handles btnPassOk.Click
        Dim adminPass As String = XDocument.Load(SettingsFile()).Root.<AdminPass>.Value
        If txtPass.Password = If(adminPass, "") Then
            ShowPanel(pnlMenu)
        Else
            txtPass.Clear()
            txtPassError.Text = "Wrong password.  "
            txtPass.Focus()
        End If
    End Sub

    Private Sub btnChangeProjKey_Click(sender As Object, e As RoutedEventArgs) Handles btnChangeProjKey.Click
        ShowPanel(pnlProjKey)
        txtProjChange.Focus()
    End Sub

    Private Sub btnCloseApp_Click(sender As Object, e As RoutedEventArgs) Handles btnCloseApp.Click
        Application.Current.Shutdown()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnPassCancel.Click, btnMenuCancel.Click, btnProjCancel.Click
        HostWindow().DialogResult = False
    End Sub

    ''' <summary>
    ''' A key is taken only when the service knows its project; it is then saved in settings.xml and
    ''' loaded. Opened for the key, the box closes with DialogResult True and the window goes on
    ''' loading; opened from the menu, the window reloads the project.
    ''' </summary>
    Private Sub btnProjSave_Click(sender As Object, e As RoutedEventArgs) Handles btnProjSave.Click
        Dim key As String = txtProjChange.Text.Trim
        Dim projName As String = ""
        If key.Length > 0 AndAlso Not (doRequireProjKeyChange AndAlso key = ApiVars.ProjectUniqueId) Then
            Try
                projName = ApiHelper.Api.GetProjectNameFromUniqueID(key)
            Catch ex As Exception
                txtProjError.Text = "The project could not be checked: " & ex.Message & "  "
                Return
            End Try
        End If
        If String.IsNullOrEmpty(projName) Then
            txtProjError.Text = "Invalid project key.  "
            txtProjChange.Focus()
            Return
        End If

        Dim settings As XDocument = XDocument.Load(SettingsFile())
        settings.Root.<ProjectKey>.Value = key
        settings.Save(SettingsFile())
        GlobalVars.IsProjectKeySettingSet()
        doRequireProjKeyChange = False

        If doShowProjKey Then
            HostWindow().DialogResult = True
        Else
            HostWindow().Close()
            GlobalVars.ActiveWindowInstance.ReloadProject()
        End If
    End Sub
#End Region

End Class
