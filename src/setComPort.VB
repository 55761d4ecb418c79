Imports System.IO
Imports System.Text

Public Class setComPort

    Private Sub cancellbComPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancellbComPort.Click
        Me.Close()
    End Sub

    Private Sub okComPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okComPort.Click

        Dim fs As StreamWriter
        Dim pathComPort As String = ""

        ' передадим в форму основной новые значения
        Main.SetNumComPort.Text = numComPort.Value

        ' файл для сом-порта
        pathComPort = My.Application.Info.DirectoryPath + "\comport.txt"
        If Not File.Exists(pathComPort) Then
            File.Create(pathComPort).Dispose()
        End If

        ' запишем в файл
        fs = New StreamWriter(pathComPort, False, Encoding.GetEncoding(1251))
        fs.WriteLine(numComPort.Value.ToString)
        fs.Close()

        ' передадим в основную форму новые значения
        Main.newValueComPort = Convert.ToInt32(numComPort.Value)
        Main.isPressApplyNewComPort = True

    End Sub

    Private Sub setComPort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' выведем номер com-порта в форме ввода номера com-порта
        numComPort.Value = CInt(Main.SetNumComPort.Text)
        Main.isPressApplyNewComPort = False
    End Sub
End Class
