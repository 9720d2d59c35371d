' The tests share Globals, the settings and the window's files, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
