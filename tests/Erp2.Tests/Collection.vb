' The tests share the program's singletons, its Log and its word file: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
