' The program keeps its state in shared modules and its windows on one thread: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
