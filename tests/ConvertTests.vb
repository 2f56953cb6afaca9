Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports WindowsApplication1

' The jobs of 002's window frmConvert, done through its own buttons; the modal dialogs are answered as a user would.
Public Class ConvertTests

    ' Runs act and answers each modal dialog it opens, recording its text: a message box with Yes (or OK),
    ' the file dialog by typing fileName and pressing Open.
    Private Shared Function Answering(act As Action, Optional fileName As String = Nothing) As List(Of String)
        ' done records every dialog already answered, so a dialog still visible on the next tick,
        ' before its click has closed it, is not answered twice.
        Dim said As New List(Of String), done As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' ToList takes a snapshot first, because pressing a button closes
                               ' forms and changes OpenForms during the loop.
                               For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not done.Contains(x)).ToList()
                                   done.Add(d)
                                   ' Only message boxes have the private msgbox_text field. Any
                                   ' other modal form is taken to be the file dialog.
                                   Dim text = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   If text IsNot Nothing Then
                                       said.Add(CStr(text.GetValue(d)))
                                   Else
                                       said.Add(d.Text)
                                       All(d).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                                   End If
                                   Dim buttons = All(d).OfType(Of Button)()
                                   ' Yes, OK or Open confirms every dialog the tests meet.
                                   buttons.First(Function(b) b.Text = "Yes" OrElse b.Text = "OK" OrElse b.Text = "Open").PerformClick()
                               Next
                           End Sub
        ' The timer starts before act, so its ticks run inside the modal loops that act opens.
        t.Start()
        Try
            act()
        Finally
            ' The timer is disposed even if act throws, so it cannot answer dialogs in a later
            ' test.
            t.Dispose()
        End Try
        Return said
    End Function

    Private Shared Function Shown() As frmConvert
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop)) ' as DataFolder does
        Dim f As New frmConvert
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub BrowseFillsThePathBox()
        ' A GUID in the name keeps runs from sharing a file. An empty file is enough, since only
        ' its path ends up in the box.
        Dim db = Path.Combine(Path.GetTempPath(), "browse_" & Guid.NewGuid().ToString("N") & ".mdb")
        File.WriteAllBytes(db, {})
        Using f = Shown()
            Dim said = Answering(Sub() CType(Ctl(f, "btnSourceBrs"), Button).PerformClick(), db)
            Assert.Equal({"Find an access database."}, said)
            Assert.Equal(db, Ctl(f, "txtSourceLocation").Text)
        End Using
        File.Delete(db)
    End Sub

    <Fact>
    Public Sub RepairCompactReplacesTheFileAndKeepsTheOld()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "compact_" & Guid.NewGuid().ToString("N"))).FullName
        Dim db = Path.Combine(dir, "data.mdb")
        ' The junk table gets three blobs of 20000 bytes, about 60 KB, and is then emptied. That
        ' leaves free pages, so compacting makes the file smaller.
        Sql(db, "CREATE TABLE t(id INTEGER PRIMARY KEY, name TEXT); INSERT INTO t(name) VALUES ('a'),('b'),('c');" &
            "CREATE TABLE junk(x); INSERT INTO junk SELECT randomblob(20000) FROM t; DELETE FROM junk;")
        Dim before = File.ReadAllBytes(db)
        Using f = Shown()
            Dim repair = CType(Ctl(f, "btnRepairCompact"), Button)
            Ctl(f, "txtSourceLocation").Text = db
            Dim said = Answering(Sub() repair.PerformClick())
            Assert.Equal(2, said.Count)
            Assert.Contains("convert the selected Access database to a 2000 version", said(0))
            Assert.Equal(db & " was repaired and compacted successfully", said(1))
            Assert.Equal(before, File.ReadAllBytes(db & ".old"))
            Assert.True(New FileInfo(db).Length < before.Length)
            ' The temporary new_ file must be gone after the original has been replaced.
            Assert.False(File.Exists(Path.Combine(dir, "new_data.mdb")))
            Assert.Equal("a,b,c", Sql(db, "SELECT group_concat(name) FROM t"))

            Ctl(f, "txtSourceLocation").Text = ""
            ' An empty path and an .accdb name are each refused with one message, before any work
            ' is done.
            Assert.Equal({"Please specify the database to repair and compact."}, Answering(Sub() repair.PerformClick()))
            Ctl(f, "txtSourceLocation").Text = Path.Combine(dir, "new.accdb")
            Assert.Equal({"This utility does not work with Access databases from 2007 or above."}, Answering(Sub() repair.PerformClick()))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub CloseClosesTheWindowAndEndsTheRun()
        Dim f As New frmConvert, closed As Boolean
        AddHandler f.Shown, Sub()
                                CType(Ctl(f, "btnClose"), Button).PerformClick()
                                ' IsDisposed is read right after the click, inside Shown, to check
                                ' that Close disposed the form.
                                closed = f.IsDisposed
                                If Not closed Then f.Dispose()
                            End Sub
        Application.Run(f) ' returns once the main window has closed, as the program does
        Assert.True(closed)
    End Sub

End Class
