' Mono's WinForms is driven from one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
