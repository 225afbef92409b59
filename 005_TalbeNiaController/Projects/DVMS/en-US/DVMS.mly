<!--ProgramSize(1024,768)-->
<!-- Master layout of the DVM S panes (InfragisticsLayoutManager.OpenLayout, UltraDockManager.LoadFromXML),
     read from <display rule folder>\<locale>\DVMS.mly; this copy serves en-US. -->
<DockLayout>
  <Area Location="DockedLeft" Size="390">
    <Pane Key="ID_DVMS_CYCLE" />
    <Pane Key="ID_7D82808A-DEFF-483C-90BB-A1E1CEEEA9C9" />
  </Area>
  <Area Location="DockedTop" Size="400">
    <Pane Key="ID_DVMS_OUTDOOR" />
    <Pane Key="ID_DVMS_INDOOR" />
  </Area>
</DockLayout>
