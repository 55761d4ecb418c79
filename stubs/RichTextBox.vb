' Stand-in for System.Windows.Forms.RichTextBox, compiled into the program only when it is not built
' on Windows: Mono's own class keeps a lone carriage return (the program's line end, vbCr) inside the
' line, so every decoded event stands on one line and Lines counts one. Like the Windows control,
' this one breaks lines at CR, LF or CR LF, returns LF between lines from Text, and saves its text
' as RTF. It is a multi-line text box with only the members the program calls beyond TextBox's.
Namespace Global.System.Windows.Forms

    Public Class RichTextBox
        Inherits TextBox

        Public Sub New()
            Multiline = True
            ScrollBars = ScrollBars.Both
        End Sub

        Public Overrides Property Text As String
            Get
                Return MyBase.Text.Replace(vbCrLf, vbLf)
            End Get
            Set(value As String)
                MyBase.Text = Lined(value)
            End Set
        End Property

        Public Shadows Sub AppendText(text As String)
            MyBase.AppendText(Lined(text))
        End Sub

        ' Сохраняет текст окна в файл RTF.
        Public Sub SaveFile(path As String)
            Dim rtf As New Text.StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 " & Font.Name & ";}}\f0 ")
            For Each c In Text
                Select Case c
                    Case "\"c, "{"c, "}"c : rtf.Append("\" & c)
                    Case vbLf(0) : rtf.Append("\par" & vbCrLf)
                    Case ChrW(0) To ChrW(127) : rtf.Append(c)
                    Case Else : rtf.Append("\u" & AscW(c) & "?")
                End Select
            Next
            IO.File.WriteAllText(path, rtf.Append("}").ToString())
        End Sub

        Private Shared Function Lined(value As String) As String
            If value Is Nothing Then Return value
            Return value.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)
        End Function

    End Class

End Namespace
