' The tests share one stand-in database, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
