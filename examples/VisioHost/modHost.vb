' Host example: does the diagram editor's part in starting the add-in, and no more.
' It creates the host stand-in, opens the drawing named on the command line (or the sample drawing),
' creates the registry keys that installing Office would create, starts the add-in with the
' drawing window as the drawing's start-up macro does, and runs the message loop.
Imports Visio = Microsoft.Office.Interop.Visio

Module modHost

    <STAThread>
    Sub Main(args As String())
        System.Windows.Forms.Application.EnableVisualStyles()
        Dim oApp As New Visio.Application
        For Each strProgID As String In {"Excel.Application", "Word.Application"}
            Registry.ClassesRoot.CreateSubKey(strProgID).Close()
        Next
        oApp.Documents.Open(IO.Path.GetFullPath(If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample", "Project.vsdx"))))
        Call New BraveRa.clsLORMEFENStarter().Start(oApp.ActiveWindow)
        System.Windows.Forms.Application.Run()
    End Sub

End Module
