''' <summary>
''' Checks that Form3's Label1 starts with "Version " and the assembly's own version on its first
''' line, and ends with the rights notice.
''' </summary>
Public Class Form3Tests

    <Fact>
    Public Sub ShowsVersionAndCredit()
        Using form As New Form3()
            form.Show()
            Assert.StartsWith("Version " & GetType(Form3).Assembly.GetName().Version.ToString() & vbCrLf, form.Label1.Text)
            Assert.EndsWith("All Rights Reserved", form.Label1.Text)
        End Using
    End Sub

End Class
