// The services' static settings and the share root are the process's: the tests run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
