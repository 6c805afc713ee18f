''' <summary>
''' Starts the program with frmGongJu as the main form, and holds the shared message colors and the
''' program folder lookup.
''' </summary>
Module modMain
    Public ErrColor As Color = Color.Red
    Public OKColor As Color = Color.Blue

    Sub Main()
        Application.Run(New frmGongJu)
    End Sub

    '程序所在目录，以路径分隔符结尾
    Public Function GetSysPath() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
    End Function
End Module
