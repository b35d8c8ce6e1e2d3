' The program keeps its state in module globals and default forms, which every test class sets:
' the classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
