' The tests share the helper's module state and the registry key of the team settings: one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
