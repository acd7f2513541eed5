''' <summary>
''' A calculator page. On first load it fills the operator list with four symbols and blanks the
''' text boxes; on a button click it converts both inputs to Double, applies the selected operator
''' and writes the result to the answer box. The two range validators must both pass before any
''' calculation runs. Conversion or arithmetic failures are traced and answered with a script alert.
''' </summary>
Public Class Aspx0403App
    Inherits System.Web.UI.Page

#Region " Web フォーム デザイナによって生成されたコード "

    'この呼び出しは Web フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents txtNum1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents rvNum2 As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents txtAns As System.Web.UI.WebControls.TextBox
    Protected WithEvents cmdCalc As System.Web.UI.WebControls.Button
    Protected WithEvents cboTerm As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtNum2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents rvNum1 As System.Web.UI.WebControls.RangeValidator

    '注意: 以下のプレースホルダ宣言は Web フォーム デザイナで必要です。
    '削除しないでください。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: この呼び出しは Web フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ページの初期化処理
        If Not Page.IsPostBack Then
            '初期表示処理
            '演算のリストを設定
            cboTerm.Items.Clear()
            ' Each item's text is also its value, and cmdCalc_Click matches SelectedValue against
            ' these exact full-width characters, so an item changed here needs its Case changed
            ' too.
            cboTerm.Items.Add("＋")
            cboTerm.Items.Add("－")
            cboTerm.Items.Add("×")
            cboTerm.Items.Add("÷")
            txtNum1.Text = ""
            txtNum2.Text = ""
            txtAns.Text = ""

            'クライアントサイドのチェック設定を追加
            Dim strScript As String = "if(txtNum1.value"

        End If


    End Sub

    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        'サーバーサイドでのエラーチェック
        'クライアントサイドのエラーチェックは行っていないので、不正値の場合、数値の計算を行わない
        '演算の実行
        Trace.Write("cmdCalc_Click:Start")
        Try

            ' When either validator fails, the Select is skipped and txtAns keeps its previous
            ' text.
            If rvNum1.IsValid And rvNum2.IsValid Then
                '入力が数値（負の値、実数、指数形式を含む）の場合
                Select Case cboTerm.SelectedValue()
                    Case "＋"
                        txtAns.Text = CType(txtNum1.Text, Double) + CType(txtNum2.Text, Double)
                    Case "－"
                        txtAns.Text = CType(txtNum1.Text, Double) - CType(txtNum2.Text, Double)
                    Case "×"
                        txtAns.Text = CType(txtNum1.Text, Double) * CType(txtNum2.Text, Double)
                    Case "÷"
                        ' Double division by zero does not throw: 5 / 0 gives positive infinity,
                        ' which is written into txtAns as text.
                        txtAns.Text = CType(txtNum1.Text, Double) / CType(txtNum2.Text, Double)
                End Select
            End If

        Catch ex As Exception
            Trace.Warn(ex.Message & vbNewLine & ex.StackTrace)

            Dim strScript As String = "<script LANGUAGE='javascript'>alert(""Error"");</script>"
            System.Web.HttpContext.Current.Response.Write(strScript)

        End Try

        ' Reached after success and after a caught failure alike, so each click leaves a start and
        ' end pair in the trace.
        Trace.Write("cmdCalc_Click:Ended")              'cmdCalc_Clickの処理の終了
    End Sub

End Class
