#!/usr/bin/env python3
"""Stand-in for the two web services that 003 (PeltabexWebServices) calls: PVOutput's addstatus.jsp and Domoticz's
json.htm. It appends every request it gets (whole URL as received) to LOGFILE, one line each, and answers as those
services do. PVOutput's host is fixed in the queued URLs, so it is reached through http_proxy (a proxied request
carries the whole URL); Domoticz's address is a setting, pointed at http://127.0.0.1:PORT/.
Usage: pvoutput_domoticz.py PORT LOGFILE KEY SID IDX[,IDX...]
  KEY, SID: the PVOutput API key and system id that are accepted; IDX: the Domoticz devices that exist."""
import http.server, re, sys, urllib.parse

PORT, LOG, KEY, SID, DEVICES = int(sys.argv[1]), sys.argv[2], sys.argv[3], sys.argv[4], sys.argv[5].split(",")


def pvoutput(q):
    if q.get("key") != KEY or q.get("sid") != SID:
        return 401, "Unauthorized 401: Invalid API Key"
    if not re.fullmatch(r"\d{8}", q.get("d", "")):
        return 400, "Bad request 400: Invalid date " + q.get("d", "")
    if not re.fullmatch(r"\d{1,2}:\d{2}", q.get("t", "")):
        return 400, "Bad request 400: Invalid time " + q.get("t", "")
    if not any(q.get(v) for v in ("v1", "v2", "v3", "v4")):
        return 400, "Bad request 400: No status data v1, v2, v3 or v4 given"
    return 200, "OK 200: Added Status"


def domoticz(q):
    ok = q.get("type") == "command" and q.get("param") == "udevice" and q.get("idx") in DEVICES
    return 200, '{\n   "status" : "%s",\n   "title" : "Update Device"\n}\n' % ("OK" if ok else "ERR")


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        with open(LOG, "a") as f:
            f.write(self.path + "\n")
        url = urllib.parse.urlsplit(self.path)
        q = dict(urllib.parse.parse_qsl(url.query))
        if url.path.endswith("/addstatus.jsp"):
            code, body, kind = *pvoutput(q), "text/plain"
        elif url.path.endswith("/json.htm"):
            code, body, kind = *domoticz(q), "application/json"
        else:
            code, body, kind = 404, "Not Found", "text/plain"
        data = body.encode()
        self.send_response(code)
        self.send_header("Content-Type", kind)
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)


if __name__ == "__main__":
    http.server.ThreadingHTTPServer(("127.0.0.1", PORT), Handler).serve_forever()
