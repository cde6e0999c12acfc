' The tests share the log settings, the registry and one display: they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
