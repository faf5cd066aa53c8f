''' <summary>
''' The files' Jet SQL, run as written through the add-in's DataHandler against OutlookPA.mdb.
''' </summary>
Public Class DataTests
    Inherits TestBase

    <Fact>
    Public Sub DateLiteralsFilterAndSortInDateOrder()
        ' Jet reads #...# literals month first, so of the three rows only the December 2025 one
        ' falls below the bound, and DESC puts the November row ahead of the January one.
        For Each start As String In {"11/15/2026 08:00:00", "12/31/2025 10:00:00", "01/02/2026 09:00:00"}
            DataHandler.ExecuteNonQuery("INSERT INTO Reminders(ReminderSubject, ReminderStartTime) Values ('" & start & "', #" & start & "#)")
        Next
        Dim found As DataRowCollection = Rows("Select * From Reminders Where ReminderStartTime >=#01/01/2026# Order By ReminderStartTime DESC")
        Assert.Equal({New Date(2026, 11, 15, 8, 0, 0), New Date(2026, 1, 2, 9, 0, 0)}, found.Cast(Of DataRow).Select(Function(row) CDate(row("ReminderStartTime"))))
    End Sub

    <Fact>
    Public Sub BooleansTranslateButQuotedTextStaysAsTyped()
        Dim subject As String = "It's item #4, True or False"
        ' The subject holds an apostrophe, doubled here for SQL, plus a # and the words True and
        ' False, so reading it back unchanged shows that the boolean handling leaves quoted text
        ' alone.
        DataHandler.ExecuteNonQuery("INSERT INTO Reminders(ReminderSubject, bActive, bALLDayEvent) Values ('" & subject.Replace("'", "''") & "', True, False)")
        Dim row As DataRow = Rows("Select * From Reminders Where bActive=True AND bALLDayEvent=False")(0)
        Assert.Equal(subject, row("ReminderSubject"))
        Assert.Equal(True, row("bActive"))
        Assert.Equal(0, Rows("Select * From Reminders Where bActive=False").Count)
    End Sub

    <Fact>
    Public Sub BadSqlIsReportedAndReturnsNothingOrMinusOne()
        Using dialogs As New Dialogs()
            ' Each failure shows one message before returning, in call order, so the query's text
            ' comes first and the non-query's second.
            Assert.Null(DataHandler.ExecuteQuery("Select * From NoSuchTable"))
            Assert.Equal(-1, DataHandler.ExecuteNonQuery("Delete From NoSuchTable"))
            Assert.StartsWith("Error in Executing Query", dialogs.Texts(0))
            Assert.StartsWith("Error in Executing Non Query", dialogs.Texts(1))
        End Using
    End Sub
End Class
