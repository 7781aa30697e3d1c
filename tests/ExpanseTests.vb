Imports System.Data.Common
Imports System.Data.Linq
Imports System.IO
Imports System.Runtime.Serialization
Imports knowYourSpacialty
Imports stubs
Imports Xunit

Public Class ExpanseTests
    ''' <summary>
    ''' Every fixture date falls in December 2026, so the day alone decides the date order.
    ''' </summary>
    Private Shared Function Expense(category As String, day As Integer, amount As Decimal) As Expanse
        Return New Expanse With {.Category = category, .Date = New Date(2026, 12, day), .Amount = amount}
    End Function

    Private Shared Function OpenDatabase() As ExpanseClassesDataContext
        ' An in-memory SQLite database lives only while its connection stays open, so it is opened
        ' here and any second context a test builds from db.Connection sees the same data.
        Dim connection = New SqlServerConnection("Data Source=:memory:")
        connection.Open()
        Dim db = New ExpanseClassesDataContext(connection)
        db.ExecuteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Expanse.sql")))
        ' Three rows are seeded, so the next expense recorded should get ID 4, and the amounts
        ' total 12.5 + 500 + 3.2 = 515.7.
        db.Expanses.InsertAllOnSubmit({Expense("Food", 2, 12.5D), Expense("Rent", 1, 500D), Expense("Food", 1, 3.2D)})
        db.SubmitChanges()
        Return db
    End Function

    <Fact>
    Public Sub ExpenseTravelsAsDataContract()
        Dim serializer = New DataContractSerializer(GetType(Expanse))
        Dim stream = New MemoryStream()
        serializer.WriteObject(stream, New Expanse With {.ID = 7, .Category = "Food", .Date = New Date(2026, 12, 1), .Amount = 12.5D})
        stream.Position = 0
        Dim copy = CType(serializer.ReadObject(stream), Expanse)
        ' Both sides are arrays of boxed values, compared element by element, so the ID must come
        ' back as a Long and the amount as a Decimal.
        Assert.Equal({7L, "Food", New Date(2026, 12, 1), 12.5D}, {copy.ID, copy.Category, copy.Date, copy.Amount})
    End Sub

    <Fact>
    Public Sub RecordingGivesEachExpenseTheNumberedID()
        Dim db = OpenDatabase()
        Dim added = Expense("Fuel", 3, 40D)
        db.Expanses.InsertOnSubmit(added)
        db.SubmitChanges()
        ' SubmitChanges writes the generated key back into the entity; with three seeded rows it
        ' is 4.
        Assert.Equal(4L, added.ID)
        Assert.Equal({1L, 2L, 3L, 4L}, db.Expanses.Select(Function(e) e.ID).ToArray())
    End Sub

    <Fact>
    Public Sub FindingFiltersSortsSumsAndTakesFirst()
        Dim db = OpenDatabase()
        Dim food = db.Expanses.Where(Function(e) e.Category = "Food").OrderBy(Function(e) e.Date)
        ' Sorting by date puts the 3.2 expense on the 1st ahead of the 12.5 expense on the 2nd,
        ' though it was inserted later.
        Assert.Equal({3.2D, 12.5D}, food.Select(Function(e) e.Amount).ToArray())
        Assert.Equal(515.7D, db.Expanses.Sum(Function(e) e.Amount))
        ' The largest amount, 500, belongs to the Rent row.
        Assert.Equal("Rent", db.Expanses.OrderByDescending(Function(e) e.Amount).First().Category)
    End Sub

    <Fact>
    Public Sub ChangingAnAmountIsSavedAndNotifiedOnce()
        Dim db = OpenDatabase()
        Dim rent = db.Expanses.Single(Function(e) e.Category = "Rent")
        Dim changed = New List(Of String)
        AddHandler rent.PropertyChanged, Sub(sender, e) changed.Add(e.PropertyName)
        rent.Amount = 450D
        rent.Amount = 450D
        db.SubmitChanges()
        ' The second assignment repeats the same value, so only one notification is expected.
        Assert.Equal({"Amount"}, changed)
        ' A new context has no cached entities, so it reads the amount back from the database
        ' rather than from db's cache.
        Dim other = New ExpanseClassesDataContext(db.Connection)
        Assert.Equal(450D, other.Expanses.Single(Function(e) e.ID = rent.ID).Amount)
    End Sub

    <Fact>
    Public Sub RemovingOneLeavesTheOthers()
        Dim db = OpenDatabase()
        db.Expanses.DeleteOnSubmit(db.Expanses.Single(Function(e) e.Category = "Rent"))
        db.SubmitChanges()
        Assert.Equal({"Food", "Food"}, New ExpanseClassesDataContext(db.Connection).Expanses.Select(Function(e) e.Category).ToArray())
    End Sub

    <Fact>
    Public Sub ExpenseWithoutCategoryIsRefused()
        Dim db = OpenDatabase()
        db.Expanses.InsertOnSubmit(New Expanse With {.Date = Date.Today, .Amount = 1D})
        ' The expense has no category, so the database is expected to refuse the insert; the count
        ' of 3 then shows that nothing was added.
        Assert.ThrowsAny(Of DbException)(Sub() db.SubmitChanges())
        Assert.Equal(3, New ExpanseClassesDataContext(db.Connection).Expanses.Count())
    End Sub

    <Fact>
    Public Sub ChangeToARowChangedMeanwhileIsAConflict()
        Dim db = OpenDatabase()
        Dim other = New ExpanseClassesDataContext(db.Connection)
        db.Expanses.Single(Function(e) e.Category = "Rent").Amount = 450D
        ' Both contexts loaded Rent at 500; other saves 400 first, so db's update, which still
        ' expects 500, is expected to match no row.
        other.Expanses.Single(Function(e) e.Category = "Rent").Amount = 400D
        other.SubmitChanges()
        Assert.Throws(Of ChangeConflictException)(Sub() db.SubmitChanges())
    End Sub
End Class
