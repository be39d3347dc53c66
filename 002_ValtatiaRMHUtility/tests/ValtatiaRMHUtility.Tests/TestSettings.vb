' The tests share the program's global state (g_strConnectionString, g_AppSettings, the settings file), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
