' Forms created in parallel test classes crash Mono's test host.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
