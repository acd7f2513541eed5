''' <summary>
''' Runs a four-operation calculator on a web page with two number boxes, an operator list and an
''' answer box. On the first load it fills the list with the four operator symbols and empties the
''' boxes. On postback the list and the entries are restored from view state. Clicking the button
''' converts both entries to Double, applies the chosen operator and writes the result into the
''' answer box.
''' </summary>
Public Class _0403Web
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents txtNum1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtNum2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents cboTerm As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cmdCalc As System.Web.UI.WebControls.Button
    Protected WithEvents txtAns As System.Web.UI.WebControls.TextBox
    Protected WithEvents revNum1 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents revNum2 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents rvNum2 As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents rvNum1 As System.Web.UI.WebControls.RangeValidator

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Not Page.IsPostBack Then
            '四則加入項目 (+－*/)
            cboTerm.Items.Clear()
            ' Each symbol here serves as both the item's text and its value, so these exact
            ' full-width characters must match the Case labels in cmdCalc_Click.
            cboTerm.Items.Add("＋")
            cboTerm.Items.Add("－")
            cboTerm.Items.Add("×")
            cboTerm.Items.Add("÷")

            txtNum1.Text = ""
            txtNum2.Text = ""
            txtAns.Text = ""
        End If
    End Sub

    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        ' If either range check fails or a box is empty, the answer box is left unchanged.
        If rvNum1.IsValid And rvNum2.IsValid And txtNum1.Text <> "" And txtNum2.Text <> "" Then
            Select Case cboTerm.SelectedValue
                Case "＋" : txtAns.Text = CDbl(txtNum1.Text) + CDbl(txtNum2.Text)
                Case "－" : txtAns.Text = CDbl(txtNum1.Text) - CDbl(txtNum2.Text)
                Case "×" : txtAns.Text = CDbl(txtNum1.Text) * CDbl(txtNum2.Text)
                ' This is Double division, so a zero divisor gives infinity or NaN rather than
                ' raising an error.
                Case "÷" : txtAns.Text = CDbl(txtNum1.Text) / CDbl(txtNum2.Text)
            End Select
        End If
    End Sub

End Class
