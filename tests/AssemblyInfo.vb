' Forms are built on the test thread; running test classes side by side makes Mono's X driver fail now and then.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
