' WinForms under Mono: run the tests one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
