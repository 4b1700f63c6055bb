''' <summary>
''' Runs a named view import twice against a test view. The first run goes into an empty dimension
''' table and expects both rows imported. The second renames one source row and adds another, and
''' expects an update plus one insert.
''' </summary>
Public Class ViewImportTests : Inherits JobTest

    <Theory>
    <InlineData("Vendor", "vwAPVendors", "dwdVendor")>
    <InlineData("GL Code", "vwGLAccounts", "dwdGLCode")>
    Public Sub ViewImportFillsTheDimensionThenUpdatesAndInsertsFromIt(name As String, view As String, tblDwd As String)
        db.doQuery("TRUNCATE TABLE " & tblDwd)
        ' The view is truncated and filled like a table, so the test controls what the import
        ' reads.
        db.doQuery("TRUNCATE TABLE " & view)
        db.doQuery("INSERT INTO " & view & " VALUES ('A1', 'First'), ('A2', 'Second')")
        RunOnly(name)
        Assert.Contains(Log(), Function(l) l = name & " | View Import | Import Completed: {2/2 records imported}")
        Assert.Equal(2, Rows("SELECT * FROM " & tblDwd).Count)

        db.doQuery("TRUNCATE TABLE " & view)
        db.doQuery("INSERT INTO " & view & " VALUES ('A1', 'First renamed'), ('A2', 'Second'), ('A3', 'Third')")
        RunOnly(name)

        ' Only A3 counts as inserted, so A1's new name must arrive by update.
        Assert.Contains(Log(), Function(l) l = name & " | Process DataWarehouse | 1 record(s) Inserted.")
        Dim dwd As DataRowCollection = Rows("SELECT * FROM " & tblDwd & " ORDER BY 1")
        ' Compares whole rows joined with "|", which assumes the table holds just the code and
        ' name columns.
        Assert.Equal({"A1|First renamed", "A2|Second", "A3|Third"}, dwd.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Sub

End Class
