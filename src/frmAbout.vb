''' <summary>
''' Shows a caller-supplied title and body text in a fixed-border dialog: the constructor stores
''' both strings, and the Load handler applies them and puts the caret at the start of the text.
''' </summary>
Public Class frmAbout

    Dim titlestr As String
    Dim textstr As String

    Public Sub New(ByVal str1 As String, ByVal str2 As String)
        Call MyBase.New()
        Me.InitializeComponent()
        titlestr = str1
        textstr = str2
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        Me.Text = titlestr
        Me.TextBox1.Text = textstr
        TextBox1.SelectionStart = 0
    End Sub

End Class
