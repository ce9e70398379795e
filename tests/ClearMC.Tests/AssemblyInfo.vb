' The programs share the data folder layout, the mail server's mailbox and the remoting names.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
