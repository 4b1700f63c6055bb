''' <summary>
''' Loads the accounts database's vendors (vwAPVendors) into stgVendor, then dwdVendor through stored
''' queries 60 (update) and 61 (insert).
''' </summary>
Public Class VendorImport_Process : Inherits ViewImport_Process

    Public Sub New(ByVal Process As Process)
        MyBase.New(Process, 60, 61)
    End Sub

    ''' <summary>
    ''' Runs on the accounts database's connection, so the staging table carries its database's name.
    ''' </summary>
    Public Overrides Function sqlInsertStaging() As String
        Return "INSERT INTO Jalrolia.dbo.stgVendor (VendorID, VendorName) SELECT VendorID, VendorName FROM " & Path
    End Function

End Class
