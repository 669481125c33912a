Imports System.Windows.Forms
Imports DocOutput

Public Class MyTextBoxTests

    <Fact>
    Public Sub NumberBoxTakesDigitsAndOnePoint()
        Using form As New Form()
            ' As Main.ControlInit sets txtEstNo and txtCustNo.
            Dim box As New MyTextBox() With {.PermitChars = New Char() {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "."c}, .MaxLength = 9}
            form.Controls.Add(box)
            form.Show()
            TypeChars(box, "1a.2.;3" & vbBack & "4")
            Assert.Equal("1.24", box.Text)

            ' With nothing permitted every printable character is refused, control keys still pass.
            box.PermitChars = New Char() {}
            TypeChars(box, "5x" & vbBack)
            Assert.Equal("1.2", box.Text)
        End Using
    End Sub
End Class
