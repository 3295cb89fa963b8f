' The tests share the database (Abs_SQL.Default), the registered platforms and the held sites: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
