' The tests share one window thread and its dialogs: run them one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
