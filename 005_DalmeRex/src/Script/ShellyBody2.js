// Pro3EM: the three phases of the energy meter.
function buildReport() {
  let report = newReport();
  let em = Shelly.getComponentStatus("em:0");
  let emdata = Shelly.getComponentStatus("emdata:0");
  let phases = ["a", "b", "c"];
  for (let i = 0; i < 3; i++) {
    let p = phases[i];
    report.PowerPort.Port.push({
      Id: i,
      Voltage: em[p + "_voltage"],
      Current: em[p + "_current"],
      Power: em[p + "_act_power"],
      Energy: emdata[p + "_total_act_energy"],
      EnergyReturn: emdata[p + "_total_act_ret_energy"]
    });
  }
  report.PowerPort.Count = 3;
  return report;
}
