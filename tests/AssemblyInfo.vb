' The add-in keeps its state in modules, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
