// DalmeRex: reports the input, relay, cover and meter state of this Shelly to the DalmeRex
// device server (SMServer, set in front of this part by the upload).
let deviceInfo = Shelly.getDeviceInfo();
