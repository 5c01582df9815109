' The program keeps its state in modules and one default main window, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
