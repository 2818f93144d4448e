''' <summary>
''' Each job of Form_main, run as a user runs it.
''' </summary>
Public Class FormMainTests
    <Fact>
    Public Sub Start_OpensFormMainWithTitlePictureAndIcon()
        Dim title As String = Nothing, picture As Image = Nothing, icon As Icon = Nothing
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick,
                Sub()
                    For Each opened In Application.OpenForms.OfType(Of Form_main)()
                        title = opened.Text
                        picture = CType(opened.Controls.Find("PictureBox1", True)(0), PictureBox).Image
                        icon = opened.Icon
                        opened.Close()
                        Exit For
                    Next
                End Sub
            closer.Start()
            GetType(Form_main).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        End Using
        Assert.Equal("大唐短信恢复1.0共享版", title)
        Assert.NotNull(picture)
        Assert.NotNull(icon)
    End Sub
End Class
