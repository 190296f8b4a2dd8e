// WinForms runs on one thread: the tests of this assembly run one after another.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
