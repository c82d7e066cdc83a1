''' <summary> Hands the start to Main.a, the program's own entry point. </summary>
Friend Module Program
    <STAThread()> _
    Sub Main()
        ServiceUtility.Main.a()
    End Sub
End Module
