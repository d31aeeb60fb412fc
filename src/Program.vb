''' <summary>
''' Starts the application by running MainForm's message loop after enabling visual styles.
''' </summary>
Module Program

    'プログラムの開始位置
    <STAThread()> _
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New MainForm)
    End Sub

End Module
