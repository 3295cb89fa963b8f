' The tests share the registered platforms, the program database (Abs_SQL.Default) and the held
' sites: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
