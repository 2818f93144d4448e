Imports System.Reflection

''' <summary>
''' Answers, as a user would, each modal dialog that a click on Form_main opens: a message box with
''' OK, the input box with the next answer typed in, the file dialog with the next path as the file
''' name, the folder dialog with the next path opened in its tree. Keeps the message boxes' texts and
''' the file dialog's filter.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Public ReadOnly Messages As New List(Of String)
    Public Filter As String
    Private ReadOnly answers As New Queue(Of String)
    Private ReadOnly main As Form
    Private answered As Form
    Private WithEvents ticker As New Timer With {.Interval = 50}

    Public Sub New(main As Form, answers As String())
        Me.main = main
        For Each typed In answers
            Me.answers.Enqueue(typed)
        Next
        ticker.Start()
    End Sub

    Private Sub Answer() Handles ticker.Tick
        For Each dialog As Form In Application.OpenForms
            If dialog Is main OrElse dialog Is answered OrElse Not dialog.Visible Then Continue For
            answered = dialog
            Dim text = dialog.GetType().GetField("msgbox_text", Hidden)
            If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
            For Each field As Control In dialog.Controls
                If TypeOf field Is TextBox Then field.Text = answers.Dequeue()
                If field.GetType() Is GetType(ComboBox) Then
                    If field.Text = "" Then field.Text = answers.Dequeue() Else Filter = field.Text
                End If
                If TypeOf field Is TreeView Then
                    CType(field, TreeView).SelectedNode = Reveal(CType(field, TreeView).Nodes, answers.Dequeue())
                End If
            Next
            For Each button In dialog.Controls.OfType(Of Button)()
                If button.Text = "OK" OrElse button.Text = "Open" Then button.PerformClick()
            Next
            Exit For
        Next
    End Sub

    ' Opens the folder tree from My Computer down to the folder, and returns the folder's node.
    Private Shared Function Reveal(nodes As TreeNodeCollection, folder As String) As TreeNode
        For Each node As TreeNode In nodes
            Dim real = CStr(node.GetType().GetProperty("RealPath", Hidden).GetValue(node, Nothing))
            If real = folder Then Return node
            If node.Level = 0 OrElse real = "MyComputer://" OrElse folder.StartsWith(real.TrimEnd("/"c) & "/") Then
                node.Expand()
                Dim found = Reveal(node.Nodes, folder)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
    End Sub
End Class
