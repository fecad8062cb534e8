// Reports on every input, relay or cover change and on meter changes, and once at start.
Shelly.addStatusHandler(function (e) {
  let c = e.component;
  if (c.indexOf("input") === 0 || c.indexOf("switch") === 0 || c.indexOf("cover") === 0) {
    postReport(buildReport());
  } else if (c.indexOf("em") === 0) {
    let report = buildReport();
    if (meterChanged(report)) {
      postReport(report);
    }
  }
});

postReport(buildReport());
