Imports System.Diagnostics
Imports System.Reflection

''' <summary>The language dialog, the main window and the purchase gate, as the program starts them.</summary>
Public Class ProgramTests
    <Fact>
    Public Sub StartsWithTheLanguageDialog()
        Dim languages As String() = Nothing
        ' With no devices in range and empty input, the one step returns False on each tick until
        ' the dialog is visible, and only then reads its list.
        Driver.RunProgram("", "", Function()
                                      Dim dialog = Driver.Shown(Of Form1)()
                                      If dialog Is Nothing Then Return False
                                      languages = dialog.LanguageList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                                      Return True
                                  End Function)
        ' The dialog must list exactly these four languages, in this order.
        Assert.Equal({"English", "Türkçe", "Русский", "عربي"}, languages)
    End Sub

    <Fact>
    Public Sub OkOpensTheMainWindowWithItsTargetList()
        Dim column As String = Nothing
        ' ClickOK is retried until the dialog is visible; the next step waits until the main
        ' window shows and the dialog has gone.
        Driver.RunProgram("", "", AddressOf Driver.ClickOK,
                          Function()
                              Dim main = Driver.Shown(Of MainForm)()
                              If main Is Nothing OrElse Driver.Shown(Of Form1)() IsNot Nothing Then Return False
                              ' The column header is kept only while the target list is visible,
                              ' so a hidden list leaves column as Nothing and fails the assertion.
                              If main.ListView1.Visible Then column = main.ListView1.Columns(0).Text
                              Return True
                          End Function)
        Assert.Equal("SELECT TARGET", column)
    End Sub

    ''' <summary>CANCEL's End stops the whole process, so the built program runs as a child and is clicked on the display.</summary>
    <Fact>
    Public Sub CancelEndsTheProgram()
        ' The built program runs in its own mono process because End would otherwise end the test
        ' runner too.
        Using program = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MKShot.exe") & """") With {.UseShellExecute = False})
            Try
                ' With --sync, xdotool waits for a visible window whose name is exactly CANCEL,
                ' then clicks 5 pixels in from its corner.
                Using click = Process.Start("xdotool", "search --sync --onlyvisible --name ^CANCEL$ mousemove --window %1 5 5 click 1")
                    Assert.True(click.WaitForExit(30000))
                End Using
                ' The program must close on its own within 30 seconds of the click.
                Assert.True(program.WaitForExit(30000))
            Finally
                ' A failed wait must not leave the child running into the next test.
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ShotAndLogAnswerWithTheProVersionMessage()
        ' The messages are recorded in the order their boxes appeared, so the shot box must come
        ' before the log box.
        Dim run = Driver.RunProgram("", "", AddressOf Driver.ClickOK,
                                    Function() Click(Function(main) main.BShot),
                                    Function() Click(Function(main) main.BLog))
        Assert.Equal({"You must use MKShotPro version for shot recording...", "You must use MKShotPro version for logging..."}, run.Messages)
    End Sub

    Private Shared Function Click(button As Func(Of MainForm, Button)) As Boolean
        Dim main = Driver.Shown(Of MainForm)()
        ' Returning False makes the driver try again on the next tick until the main window shows.
        If main Is Nothing Then Return False
        ' Posting the click lets this step return first, so the tick that runs it is not held
        ' inside the message box that the click opens.
        main.BeginInvoke(New Action(AddressOf button(main).PerformClick))
        Return True
    End Function

    <Fact>
    Public Sub LogSaverWritesARowPerLine()
        ' A fresh GUID name keeps this file apart from any other run's file.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Dim list As New ListView()
        list.Items.Add(New ListViewItem({" TOP LEFT", "1", "01.20", "01.20"}))
        list.Items.Add(New ListViewItem({" CENTER", "2", "00.50", "01.70"}))
        ' The private saver is called by reflection on a new MainForm, on the shared UI thread,
        ' and it blocks in its save dialog until the step answers it.
        Driver.Run(Sub() GetType(MainForm).GetMethod("ListviewToText", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New MainForm(), {list}),
                   Function()
                       ' The save dialog is found as the visible form that has an accept button,
                       ' and its focused control takes the path.
                       Dim save = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.AcceptButton IsNot Nothing AndAlso f.Visible)
                       If save Is Nothing Then Return False
                       save.ActiveControl.Text = file
                       CType(save.AcceptButton, Button).PerformClick()
                       Return True
                   End Function)
        ' Each row is written as "| " and then its cells joined by " | ", ending in " |". The
        ' leading space in " TOP LEFT" therefore gives "|  TOP LEFT | 1 | 01.20 | 01.20 |".
        Assert.Equal({"|  TOP LEFT | 1 | 01.20 | 01.20 |", "|  CENTER | 2 | 00.50 | 01.70 |"}, IO.File.ReadAllLines(file))
        IO.File.Delete(file)
    End Sub
End Class
