''' <summary>
''' The program's database for the tests: one temporary SQLite file, set as Mod_GlobalVariables.DB
''' and as the database of every stored type (Abs_SQL.Default), as the program uses it; the
''' program's start-up opens the same file, so the stored settings stay in one database.
''' </summary>
Friend Module TestDatabase
    Private ReadOnly Lock As New Object
    Private Created As Sy.Data.SQLite

    Public Function Use() As Sy.Data.SQLite
        SyncLock Lock
            If Created Is Nothing Then
                ' The file the program's start-up opens (Erp2.Dat in its Config folder), with the
                ' Config folder in a temporary place.
                Mod_GlobalVariables.ConfigPath = IO.Path.Combine(IO.Path.GetTempPath, $"Erp2Tests_{Guid.NewGuid:N}")
                Created = New Sy.Data.SQLite(Nothing, IO.Path.Combine(Mod_GlobalVariables.ConfigPath, "Erp2.Dat"))
            End If
            Mod_GlobalVariables.DB = Created
            Sy.Data.Abs_SQL.Default = Created
            Return Created
        End SyncLock
    End Function
End Module
