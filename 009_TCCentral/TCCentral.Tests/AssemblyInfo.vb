'The program's forms share Mono's WinForms state (and the default form instances): run the tests one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
