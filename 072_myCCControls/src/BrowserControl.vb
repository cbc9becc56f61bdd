' Embeds a web browser with an address box, back, forward and home buttons, and limits browsing to
' addresses allowed by the agent profile's URL filters. Addresses come from typing in the address
' box, from the CurrentLink property, or from agent API events for logon and browse requests. All
' of these go through Navigate. The Navigating and Navigated handlers then check each address
' against the same regular-expression filter list. Disallowed pages are marked in coral and
' replaced with a blank page.
Imports VellaTo.GeneralDefinitions
Imports VellaTo
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports wellevex

<System.ComponentModel.DesignerCategory("")> _
Public Class BrowserControl
    Inherits myCCLayoutControl
    Implements IUITranslation
    ''' <summary>
    ''' WithEvents lets the logon and browse-to handlers at the end of the class receive events from
    ''' whatever agent API is assigned.
    ''' </summary>
    Private WithEvents _API As wellevex.Agent.AgentAPI
    Public Property API() As wellevex.Agent.AgentAPI
        Get
            Return Me._API
        End Get
        Set(ByVal value As wellevex.Agent.AgentAPI)
            Me._API = value
        End Set
    End Property
    ''' <summary>
    ''' Walks API, Agent and EffectiveAgentProfile in turn. If any link is Nothing or an exception
    ''' is thrown, it returns a new empty list, which callers treat as "no filtering".
    ''' </summary>
    Public ReadOnly Property URLFilters As List(Of String)
        Get
            Try
                If Not Me.API Is Nothing Then
                    If Not Me.API.Agent Is Nothing Then
                        If Not Me.API.Agent.EffectiveAgentProfile Is Nothing Then
                            Return Me.API.Agent.EffectiveAgentProfile.URLFilters
                        End If
                    End If
                End If
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try
            Return New List(Of String)
        End Get
    End Property
    Private _HomePage As String
    Public Property HomePage() As String
        Get
            Return Me._HomePage
        End Get
        Set(ByVal value As String)
            Me._HomePage = value
        End Set
    End Property
    ''' <summary>
    ''' Every navigation request, whether typed, set through CurrentLink or raised by the API, ends
    ''' here and is then filtered by WebBrowser_Navigating.
    ''' </summary>
    Public Sub Navigate(ByVal URL As String)
        Me.WebBrowser.Navigate(URL)
    End Sub
    ''' <summary>
    ''' The getter returns the address box text. The setter fills the box first and then navigates,
    ''' so the box shows the requested address before the Navigated handler replaces it with the
    ''' final URL.
    ''' </summary>
    Public Property CurrentLink() As String
        Get
            Return Me.BrowserLink.Text
        End Get
        Set(ByVal value As String)
            Me.BrowserLink.Text = value
            Me.Navigate(value)
        End Set
    End Property
    ''' <summary>
    ''' Only Enter starts navigation; other keys just edit the address text.
    ''' </summary>
    Private Sub BrowserLink_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BrowserLink.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Me.Navigate(Me.BrowserLink.Text)
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BrowserLink_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowserLink.Validated
        Try
            Me.Navigate(Me.BrowserLink.Text)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BrowserBack_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowserBack.Click
        Try
            Me.WebBrowser.GoBack()
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub
    Private Sub BrowserForward_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowserForward.Click
        Try
            Me.WebBrowser.GoForward()
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' In Visual Basic a Nothing string compares equal to String.Empty, so an unset HomePage falls
    ''' back to the browser's own home page.
    ''' </summary>
    Private Sub BrowserHome_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowserHome.Click
        Try
            If Me.HomePage <> String.Empty Then
                Me.WebBrowser.Navigate(Me.HomePage)
            Else
                Me.WebBrowser.GoHome()
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps a fixed 120-pixel margin beside the address box, for example a 500-pixel-wide parent
    ''' gives a 380-pixel box.
    ''' </summary>
    Private Sub BrowserControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim sz As Integer = Me.BrowserLink.Left
        Me.BrowserLink.Width = Me.BrowserLink.Parent.Width - 120
    End Sub

    ''' <summary>
    ''' Comparing against the box text skips the filter and history work when the box already shows
    ''' this URL.
    ''' </summary>
    Private Sub WebBrowser_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser.Navigated
        If Me.BrowserLink.Text <> e.Url.AbsoluteUri Then

            Me.BrowserLink.Text = e.Url.AbsoluteUri
            Dim History As Boolean = True
            If Not Me.URLFilters Is Nothing AndAlso Me.URLFilters.Count > 0 Then
                For Each Filter As String In Me.URLFilters
                    If RegExParser.RegExpressionMatches(e.Url.AbsoluteUri, Filter) Then
                        Me.BrowserLink.ResetBackColor()
                        History = True
                        Exit Sub
                    End If
                Next
                Me.BrowserLink.BackColor = Color.Coral
                Me.WebBrowser.Navigate("")
            Else
                History = True
                Me.BrowserLink.ResetBackColor()
            End If

            If History Then
                ' Contains prevents duplicate entries in the address drop-down list.
                If Not Me.BrowserLink.Properties.Items.Contains(e.Url.AbsoluteUri) Then
                    Me.BrowserLink.Properties.Items.Add(e.Url.AbsoluteUri)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty and about:blank addresses are not filtered, so the blank page loaded after a blocked
    ''' address is not itself blocked.
    ''' </summary>
    Private Sub WebBrowser_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser.Navigating
        Try
            If e.Url.AbsoluteUri <> String.Empty And e.Url.AbsoluteUri <> "about:blank" Then
                If Not Me.URLFilters Is Nothing AndAlso Me.URLFilters.Count > 0 Then
                    For Each Filter As String In Me.URLFilters
                        If RegExParser.RegExpressionMatches(e.Url.AbsoluteUri, Filter) Then
                            Me.BrowserLink.ResetBackColor()
                            Exit Sub
                        End If
                    Next
                    Me.BrowserLink.BackColor = Color.Coral
                    ' Cancelling stops the disallowed page from loading at all; the blank
                    ' navigation then clears whatever was showing.
                    e.Cancel = True
                    Me.WebBrowser.Navigate("")
                Else
                    Me.BrowserLink.ResetBackColor()
                End If

            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Public Sub TranslateUI() Implements IUITranslation.TranslateUI

    End Sub

    ''' <summary>
    ''' Opens the profile's start page after logon, but only when one is configured.
    ''' </summary>
    Private Sub _API_AgentLogOn(sender As Object, e As wellevex.Client.AgentLogonEventArgs) Handles _API.my_AgentLoggedOn
        If Not String.IsNullOrEmpty(Me.API.Agent.EffectiveAgentProfile.StartPage) Then
            Me.Navigate(Me.API.Agent.EffectiveAgentProfile.StartPage)
        End If
    End Sub

    ''' <summary>
    ''' The event argument is the address string the API asks the browser to open, and it is
    ''' filtered like any other navigation.
    ''' </summary>
    Private Sub _API_OnBrowseTo(sender As Object, e As String) Handles _API.OnBrowseTo
        Me.Navigate(e)
    End Sub
End Class
