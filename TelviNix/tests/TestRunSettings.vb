' The editor keeps process-wide state (module fields, VB file number 1 and the one temp file that
' carries images in and out of data strings), so the tests of this assembly run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
