Imports System.IO
Imports knowYourSpacialty
Imports stubs

Module Program
    Sub Main(args As String())
        ' Checked before the context is built and used, because opening the SQLite connection
        ' creates Expanse.db, after which the schema script would never run.
        Dim isNew = Not File.Exists("Expanse.db")
        Dim db = New ExpanseClassesDataContext(New SqlServerConnection("Data Source=Expanse.db"))
        If isNew Then db.ExecuteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Expanse.sql")))
        If args.Length >= 2 Then
            ' Two or more arguments record one expense: category, then amount, then an optional
            ' date that defaults to today; CDec and CDate parse with the current culture and throw
            ' on text they cannot convert.
            db.Expanses.InsertOnSubmit(New Expanse With {.Category = args(0), .Amount = CDec(args(1)), .Date = If(args.Length > 2, CDate(args(2)), Date.Today)})
            db.SubmitChanges()
        End If
        ' Sorted oldest first, and the total below is summed from this fetched list rather than by
        ' a second query.
        Dim expenses = db.Expanses.OrderBy(Function(e) e.Date).ToList()
        For Each e In expenses
            Console.WriteLine($"{e.ID} {e.Date:yyyy-MM-dd} {e.Category} {e.Amount}")
        Next
        Console.WriteLine($"Total {expenses.Sum(Function(e) e.Amount)}")
    End Sub
End Module
