' Every test shares the program's module state (Dev, Node, the forms), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
