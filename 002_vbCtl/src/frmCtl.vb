' Runs a form on which each mouse release over the form or its caption label adds a button at the
' pointer. The buttons are kept in an array that grows by one each time, and the count field sets
' each button's name, text and tab order. Clicking any added button shows its text in a message
' box.
Option Explicit On 

Public Class frmCtl

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmCtl())
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化後の処理を InitializeComponent() 呼び出しの後に追加します。

    End Sub

    Private mactlBtn() As Button
    Private mintBtnCnt As Integer

    'カウンターを初期化
    Private Sub frmCtl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mintBtnCnt = 0

    End Sub

    ' VBコントロール作成
    Private Sub subMouseUp( _
    ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles MyBase.MouseUp, lblCaption.MouseUp

        Me.SuspendLayout()

        ' １個エリア追加
        ReDim Preserve mactlBtn(mintBtnCnt)

        ' 1つコントロール作成
        mactlBtn(mintBtnCnt) = New Button

        ' コントロールのプロパティを設定する
        mactlBtn(mintBtnCnt).Location = New _
            System.Drawing.Point(e.X, e.Y)
        mactlBtn(mintBtnCnt).Name = "Button" & CStr(mintBtnCnt)
        mactlBtn(mintBtnCnt).Size = New _
            System.Drawing.Size(80, 24)
        ' The tab order is the count plus one, so the first added button gets 1.
        mactlBtn(mintBtnCnt).TabIndex = mintBtnCnt + 1
        mactlBtn(mintBtnCnt).Text = "Button" & CStr(mintBtnCnt)

        ' イベントを関連付ける
        AddHandler mactlBtn(mintBtnCnt).Click, AddressOf subBtnClick

        ' フォームにコントロール追加
        Me.Controls.Add(mactlBtn(mintBtnCnt))
        ' The count is raised only after the add, so it stays equal to the array length and the
        ' next ReDim Preserve adds exactly one slot.
        mintBtnCnt += 1

        Me.ResumeLayout(False)

    End Sub

    ' ボタンクリックイベント
    Private Sub subBtnClick(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show(CStr(sender.text), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
