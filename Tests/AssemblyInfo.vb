'The tests share the registry, the trial marker files and the display: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
