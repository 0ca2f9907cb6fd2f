Imports Xunit

' The libraries keep their state in shared modules (folders, start-up data): tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
