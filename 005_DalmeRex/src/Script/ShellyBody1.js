// Switch devices (Plus1PM, Plus2PM, PlusI4, 1, 1L, 1PM Mini): inputs, relays and their meters,
// and the cover of a Plus2PM in cover mode.
function buildReport() {
  let report = newReport();
  for (let i = 0; i < 4; i++) {
    let input = Shelly.getComponentStatus("input:" + i);
    if (input !== null) {
      report.InPort.Port.push({ Id: i, State: input.state });
    }
    let sw = Shelly.getComponentStatus("switch:" + i);
    if (sw !== null) {
      report.OutPort.Port.push({ Id: i, State: sw.output });
      report.PowerPort.Port.push({ Id: i, Power: sw.apower, Voltage: sw.voltage, Current: sw.current, Energy: sw.aenergy.total });
    }
  }
  let cover = Shelly.getComponentStatus("cover:0");
  if (cover !== null) {
    report.Motor = { Count: 1, Port: [{ Position: 100 - cover.current_pos, Angle: 0, DriveTime: 0, AngleTime: 0, SourceCmd: 0 }] };
  }
  report.InPort.Count = report.InPort.Port.length;
  report.OutPort.Count = report.OutPort.Port.length;
  report.PowerPort.Count = report.PowerPort.Port.length;
  return report;
}
