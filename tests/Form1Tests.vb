Imports System.Data.SQLite
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does, on a logbook made from stubs/logbook.sql. A timer answers the modal
''' boxes: it notes each message box's text and closes it, and picks the logbook in the file dialog.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance under xUnit, so each test runs in its own random temp folder
    ''' with its own logbook.
    ''' </summary>
    ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ReadOnly Logbook As String = Path.Combine(Folder, "log.db")
    ''' <summary>
    ''' This is the backup path the tests expect Form1 to write: the logbook path plus ".BU" plus
    ''' today's date as eight digits, year, month, day.
    ''' </summary>
    ReadOnly Backup As String = Logbook & ".BU" & DateTime.Today.ToString("yyyyMMdd")
    ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread's message loop, so it still fires while a modal
    ''' box runs its own loop and can answer that box.
    ''' </summary>
    ReadOnly Answerer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' These are the seeded rows as Rows returns them, in date order: a date, "N", and three empty
    ''' QSL columns.
    ''' </summary>
    ReadOnly Unmarked As String() = {"2023-12-31|N|||", "2024-01-01|N|||", "2024-01-15|N|||", "2024-01-31|N|||", "2024-02-01|N|||", "2024-03-01|N|||"}

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Using connection As New SQLiteConnection("Data Source=" & Logbook)
            connection.Open()
            Using command = connection.CreateCommand()
                ' The schema script from the output folder is followed by six contacts around
                ' January 2024: one on the day before, one on each end, one in the middle, one on
                ' the day after, and one later. This lets a range test check both of its bounds.
                command.CommandText = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logbook.sql")) &
                    "INSERT INTO TABLE_HRD_CONTACTS_V07 (COL_CALL, COL_QSO_DATE, COL_QSL_SENT) VALUES " &
                    "('A1A', '2023-12-31', 'N'), ('B1B', '2024-01-01', 'N'), ('C1C', '2024-01-15', 'N'), ('D1D', '2024-01-31', 'N'), ('E1E', '2024-02-01', 'N'), ('F1F', '2024-03-01', 'N');"
                command.ExecuteNonQuery()
            End Using
        End Using
        ' The answerer starts before any test runs, so a dialog opened by the first click already
        ' has something to close it.
        AddHandler Answerer.Tick, AddressOf Answer
        Answerer.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        ' The list is copied first because closing a box changes Application.OpenForms while the
        ' loop runs.
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            ' Only message box forms carry the private msgbox_text field. Any other modal form is
            ' treated as the file dialog.
            Dim text = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(box)))
                box.Close()
            Else ' Mono's file dialog: the upper plain ComboBox is the file name.
                ' The exact type check leaves out ComboBox subclasses. Of the plain ComboBoxes
                ' left, the one nearest the top gets the logbook path.
                box.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text = Logbook
                box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pooled connections are released before the folder is deleted, so no open handle keeps the
    ''' database files in use.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        SQLiteConnection.ClearAllPools()
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Select is clicked before the dates are typed. The answerer fills the file dialog with
    ''' Logbook during that click.
    ''' </summary>
    Private Function OpenLogbook(start As String, [end] As String) As Form1
        Dim form As New Form1
        form.Show()
        Click(form, "btnSelect")
        form.Controls("txtStart").Text = start
        form.Controls("txtEnd").Text = [end]
        Return form
    End Function

    Private Shared Sub Click(form As Form, button As String)
        DirectCast(form.Controls(button), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Each row comes back as five pipe-joined columns, with NULL as an empty field, for example
    ''' "2024-01-01|N|||". Pass a path to read the backup instead.
    ''' </summary>
    Private Function Rows(Optional database As String = Nothing) As String()
        Dim result As New List(Of String)
        Using connection As New SQLiteConnection("Data Source=" & If(database, Logbook))
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = "SELECT COL_QSO_DATE, COL_QSL_SENT, COL_QSL_SENT_VIA, COL_QSL_VIA, COL_QSLSDATE FROM TABLE_HRD_CONTACTS_V07 ORDER BY COL_QSO_DATE"
                Using reader = command.ExecuteReader()
                    While reader.Read()
                        result.Add(String.Join("|", Enumerable.Range(0, 5).Select(Function(i) If(reader.IsDBNull(i), "", reader.GetString(i)))))
                    End While
                End Using
            End Using
        End Using
        Return result.ToArray()
    End Function

    <Fact>
    Public Sub StartOpensTheWindowAndCloseEndsTheProgram()
        ' The closer acts only once a visible Form1 exists. It stops itself first so that it
        ' handles the window a single time.
        Dim title As String = Nothing, closed As Boolean
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    Dim window = Application.OpenForms.OfType(Of Form1)().FirstOrDefault(Function(f) f.Visible)
                                    If window Is Nothing Then Return
                                    closer.Stop()
                                    title = window.Text
                                    Click(window, "cmdClose")
                                    closed = window.IsDisposed
                                    ' Disposing the window ends the message loop, so Invoke
                                    ' returns and the asserts report the failure.
                                    If Not closed Then window.Dispose() ' ends the program so that the test fails, not hangs
                                End Sub
        closer.Start()
        ' This call blocks while the program's own message loop runs, until the window is gone.
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        closer.Dispose()
        Assert.Equal("FixNewHRD", title)
        Assert.True(closed)
    End Sub

    <Fact>
    Public Sub SelectPutsTheLogbookInAndEnablesCountAndUpdate()
        Dim form = OpenLogbook("", "")
        Assert.Equal(Logbook, form.Controls("txtDB").Text)
        Assert.True(form.Controls("cmdCheck").Enabled)
        Assert.True(form.Controls("btnUpdate").Enabled)
    End Sub

    <Fact>
    Public Sub CountShowsTheContactsInRangeWithBothEnds()
        ' The range holds three contacts: both end dates and the 15th. This shows both ends count,
        ' while the 31st of December and the 1st of February are left out.
        Dim form = OpenLogbook("2024-01-01", "2024-01-31")
        Click(form, "cmdCheck")
        Assert.Equal("3", form.Controls("lblToFix").Text)
        Assert.Empty(Messages)
        Assert.Equal(Unmarked, Rows())
    End Sub

    <Fact>
    Public Sub UpdateBacksUpThenMarksTheContactsInRangeSent()
        Dim form = OpenLogbook("2024-01-01", "2024-01-31")
        Click(form, "btnUpdate")
        Assert.Equal({"3 records updated"}, Messages)
        Assert.Equal(Unmarked, Rows(Backup))
        ' A marked row has QSL sent "Y", sent via "E", QSL via "e-mail" and today's date in the
        ' current culture's short date format.
        Dim marked = "|Y|E|e-mail|" & Today.ToShortDateString
        Assert.Equal({"2023-12-31|N|||", "2024-01-01" & marked, "2024-01-15" & marked, "2024-01-31" & marked, "2024-02-01|N|||", "2024-03-01|N|||"}, Rows())
    End Sub

    <Theory>
    <InlineData("2024-13-45", "2024-01-31", "Invalid start date")>
    <InlineData("2024-01-01", "2024-02-30", "Invalid end date")>
    <InlineData("2024-02-01", "2024-01-31", "Startdate can not be greater then enddate")>
    Public Sub ABadRangeIsReportedAndNeitherCountedNorUpdated(start As String, [end] As String, message As String)
        Dim form = OpenLogbook(start, [end])
        Click(form, "cmdCheck")
        Click(form, "btnUpdate")
        ' Count and Update each report the same message once, so two identical entries are
        ' expected.
        Assert.Equal({message, message}, Messages)
        Assert.Equal("", form.Controls("lblToFix").Text)
        ' No backup file shows that the range is checked before the backup step.
        Assert.False(File.Exists(Backup))
        Assert.Equal(Unmarked, Rows())
    End Sub

    <Fact>
    Public Sub AFailedBackupAbortsTheUpdate()
        ' A directory already at the backup path makes the backup copy fail, and the update must
        ' then leave every row unmarked.
        Directory.CreateDirectory(Backup)
        Dim form = OpenLogbook("2024-01-01", "2024-01-31")
        Click(form, "btnUpdate")
        Assert.Equal({"Error backing file up to " & Backup & " - Aborting process"}, Messages)
        Assert.Equal(Unmarked, Rows())
    End Sub
End Class
