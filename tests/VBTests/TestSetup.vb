' The tests share the phone folder (PHONE_ROOT) and the windows' message loop: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
