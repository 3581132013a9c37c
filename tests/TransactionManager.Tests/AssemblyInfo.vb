' One program runs per test process, on one UI thread: the tests take turns.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
