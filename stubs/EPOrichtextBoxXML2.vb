' Stand-in for the maker's LORVATRO.UI library, which can't be had: a text editor whose text can be saved to a file.
Namespace LORVATRO.UI
    Public Class EPOrichtextBoxXML2
        Inherits UserControl

        Public rtx As New RichTextBox()
        Public rtx2 As New RichTextBox()

        Public Property Caption As String
        Public Property FileName1 As String
        Public Property FileName2 As String
        Public Property Ratio As Integer
        Public Property ShowEditor As Boolean
        Public Property showMenu As Boolean
        Public Property showUndoLeft As Boolean
        Public Property showUndoRight As Boolean
        Public Property XSLT As Boolean

        Public Sub New()
            rtx.Dock = DockStyle.Fill
            rtx.Name = "rtx"
            Controls.Add(rtx)
        End Sub

        Public Sub Save1(ByVal fileName As String)
            IO.File.WriteAllText(fileName, rtx.Text)
        End Sub

        ' Asks for a file name, saves there and returns it; "" when cancelled.
        Public Function Save1() As String
            Using fd As New SaveFileDialog()
                If fd.ShowDialog() <> DialogResult.OK Then Return ""
                Save1(fd.FileName)
                Return fd.FileName
            End Using
        End Function
    End Class
End Namespace
