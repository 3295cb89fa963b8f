''' <summary>
''' The program's database for the tests: one temporary SQLite file, set as Mod_GlobalVariables.DB
''' and as the database of every stored type (Abs_SQL.Default), as the program uses it.
''' </summary>
Friend Module TestDatabase
    Private ReadOnly Lock As New Object
    Private Created As Sy.Data.SQLite

    Public Function Use() As Sy.Data.SQLite
        SyncLock Lock
            If Created Is Nothing Then
                Created = New Sy.Data.SQLite(Nothing, IO.Path.Combine(IO.Path.GetTempPath, $"Erp2Tests_{Guid.NewGuid:N}.db"))
            End If
            Mod_GlobalVariables.DB = Created
            Sy.Data.Abs_SQL.Default = Created
            Return Created
        End SyncLock
    End Function
End Module
