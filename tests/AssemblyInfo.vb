' The WinForms and socket tests share one process; they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
