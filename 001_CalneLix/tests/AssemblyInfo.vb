Imports Xunit

' Every test class reads and writes the one settings file (modMyini.xmlCabSettingsFile), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
