' Defines the application class. Its constructor runs the designer's InitializeComponent, which
' only creates an empty component container. ASP.NET binds the application, session and request
' lifecycle handlers by their method names, and all of them have empty bodies. Their presence
' therefore adds no behavior.
Imports System.Web
Imports System.Web.SessionState

Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " コンポーネント デザイナ生成コード "

    Public Sub New()
        MyBase.New()

        'この呼び出しはコンポーネント デザイナで必要です。
        InitializeComponent()

    End Sub

    'メモ: 以下のプロシージャは、コンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションが開始したときに発生
    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' セッションを開始したときに発生
    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' すべての要求の開始時に発生
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' すべての要求の認証試行時に発生
    End Sub

    ''' <summary>
    ''' Unhandled page errors reach this handler, but it does nothing with them, so ASP.NET's
    ''' default error response still applies; exceptions caught inside cmdCalc_Click never arrive
    ''' here.
    ''' </summary>
    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' エラーが発生したときに発生
    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' セッションが終了したときに発生
    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションが終了したときに発生
    End Sub

End Class
