<!--ProgramSize(1024,768)-->
<!-- Master layout of the EHS Mono Split panes; see DVMS.mly. This copy serves the invariant locale (""). -->
<DockLayout>
  <Area Location="DockedLeft" Size="390">
    <Pane Key="ID_EHS_MONO_CYCLE" />
  </Area>
  <Area Location="DockedTop" Size="400">
    <Pane Key="ID_EHS_MONO_HYDRO" />
    <Pane Key="ID_EHS_MONO_OUTDOOR" />
    <Pane Key="ID_EHS_Mono_Split_FSV" />
  </Area>
</DockLayout>
