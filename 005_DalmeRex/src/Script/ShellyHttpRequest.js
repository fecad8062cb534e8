// POSTs one report as JSON to the server's "/".
function postReport(report) {
  Shelly.call("HTTP.POST", {
    url: SMServer + "/",
    content_type: "application/json",
    body: JSON.stringify(report)
  }, null);
}

function newReport() {
  let wifi = Shelly.getComponentStatus("wifi");
  return {
    Device: deviceInfo.app,
    ESP: { Name: deviceInfo.id, RSSI: wifi.rssi, Software: deviceInfo.ver },
    InPort: { Count: 0, Port: [] },
    OutPort: { Count: 0, Port: [] },
    PowerPort: { Count: 0, Port: [] }
  };
}
