// Meter readings are reported only when power, voltage or current moved by more than their
// threshold since the last report; inputs and relays are always reported.
let lastPorts = [];

function meterChanged(report) {
  let changed = false;
  for (let i = 0; i < report.PowerPort.Port.length; i++) {
    let p = report.PowerPort.Port[i];
    let l = lastPorts[i];
    if (l === undefined ||
        Math.abs(p.Power - l.Power) > powerThreshold ||
        Math.abs(p.Voltage - l.Voltage) > voltageThreshold ||
        Math.abs(p.Current - l.Current) > currentThreshold) {
      changed = true;
    }
  }
  if (changed) {
    lastPorts = report.PowerPort.Port;
  }
  return changed;
}
