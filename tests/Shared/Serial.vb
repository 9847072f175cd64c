' Forms and the emulated registry are shared by all tests: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
