Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
