' Runs a four-operation calculator page. On the first request it fills the operator list and
' clears the three text boxes. A click on the calculate button converts both inputs to Double,
' applies the chosen operator when both range validators pass, and writes the result to the answer
' box. Any exception from conversion or arithmetic is written to the Application event log, and an
' alert script is sent back in the response.
Option Explicit On 

Public Class Aspx0403Event
    Inherits System.Web.UI.Page

    Protected WithEvents txtNum1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents rvNum2 As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents txtAns As System.Web.UI.WebControls.TextBox
    Protected WithEvents cmdCalc As System.Web.UI.WebControls.Button
    Protected WithEvents cboTerm As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtNum2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents rvNum1 As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents evtLog As System.Diagnostics.EventLog

#Region " Web フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.evtLog = New System.Diagnostics.EventLog
        CType(Me.evtLog, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'evtLog
        '
        Me.evtLog.Log = "Application"
        Me.evtLog.MachineName = "devhost.example"
        Me.evtLog.Source = "0403Event"
        CType(Me.evtLog, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    'メモ: 以下のプレースホルダ宣言は Web フォーム デザイナで必要です。
    '削除または移動しないでください。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: この呼び出しは ASP.NET Web フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The items are added only on the first request; on postback, the list and its selection
        ' come back from view state, and rebuilding here would reset the user's chosen operator.
        If Not Me.Page.IsPostBack Then
            Me.cboTerm.Items.Clear()
            Me.cboTerm.Items.Add("＋")
            Me.cboTerm.Items.Add("－")
            Me.cboTerm.Items.Add("×")
            Me.cboTerm.Items.Add("÷")

            Me.txtNum1.Text = ""
            Me.txtNum2.Text = ""
            Me.txtAns.Text = ""

            Dim script As String
            script = "if(txtNum1.value"
        End If
    End Sub

    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        Trace.Write("cmdCalc_Click:Start")

        Dim strVar As String

        Try
            If Me.rvNum1.IsValid And Me.rvNum2.IsValid Then
                ' Each case must match, character for character, a full-width symbol added in
                ' Page_Load; a value with no matching case leaves txtAns unchanged.
                Select Case Me.cboTerm.SelectedValue
                    Case "＋"
                        ' The Double sum is converted implicitly to text, so inputs "3" and "4.5"
                        ' show "7.5".
                        Me.txtAns.Text = CDbl(Me.txtNum1.Text) + CDbl(Me.txtNum2.Text)
                    Case "－"
                        Me.txtAns.Text = CDbl(Me.txtNum1.Text) - CDbl(Me.txtNum2.Text)
                    Case "×"
                        Me.txtAns.Text = CDbl(Me.txtNum1.Text) * CDbl(Me.txtNum2.Text)
                    Case "÷"
                        ' Double division does not throw on a zero divisor: 5/0 shows Infinity and
                        ' 0/0 shows NaN, so neither reaches the Catch block.
                        Me.txtAns.Text = CDbl(Me.txtNum1.Text) / CDbl(Me.txtNum2.Text)
                End Select
            End If
        Catch ex As Exception
            ' Non-numeric or empty input makes CDbl throw, and that failure arrives here with its
            ' message and stack trace.
            strVar = ex.Message + vbCrLf + ex.StackTrace
            Call subErrorLog(strVar)

            strVar = "<script LANGUAGE='javascript'>alert(""Error"");</script>"
            System.Web.HttpContext.Current.Response.Write(strVar)
        End Try

        Trace.Write("cmdCalc_Click:Ended")
    End Sub

    ''' <summary>
    ''' Writes the text as an Error entry under the source name "0403Event", the same source that
    ''' InitializeComponent sets on evtLog.
    ''' </summary>
    Private Sub subErrorLog(ByVal vstrErr As String)
        Dim eLog As New System.Diagnostics.EventLog
        System.Diagnostics.EventLog.WriteEntry("0403Event", vstrErr, EventLogEntryType.Error)
    End Sub

End Class
