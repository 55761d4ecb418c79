Imports System.Text
Imports System.IO
Public Class setNumAddr

    Private Sub okAddrDev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okAddrDev.Click

        ' процедура обновляет значения в форме основной

        Dim fs As StreamWriter
        Dim pathAddrDev As String = ""

        ' передадим в форму основной новые значения
        Main.numUpSetAddrDevice.Text = numAddrDev.Value

        ' запишем адрес прибора в файл
        ' файл для адреса прибора
        pathAddrDev = My.Application.Info.DirectoryPath + "\addrDev.txt"
        If Not File.Exists(pathAddrDev) Then
            File.Create(pathAddrDev).Dispose()
        End If

        ' запишем в файл
        fs = New StreamWriter(pathAddrDev, False, Encoding.GetEncoding(1251))
        fs.WriteLine(numAddrDev.Value.ToString)
        fs.Close()

        Main.numNewAddrDevice = Convert.ToByte(numAddrDev.Value)
        Main.isPressApplyNewAddrDev = True

    End Sub

    Private Sub cancelAddrDev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelAddrDev.Click
        Me.Close()
    End Sub

    Private Sub setNumAddr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Trim(Main.numUpSetAddrDevice.Text).Length = 0 Then
            numAddrDev.Value = 19
        Else
            numAddrDev.Value = CInt(Main.numUpSetAddrDevice.Text)
        End If

        Main.isPressApplyNewAddrDev = False
    End Sub

End Class
