' The program keeps its state in modules: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
