' Windows Forms under Mono keeps one display connection, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
