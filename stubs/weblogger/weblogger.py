#!/usr/bin/env python3
# Stand-in for the station's web logger server (the real one is a server that
# commands other machines; it is not rebuilt here). Test use only.
#
# API under any path prefix, e.g. https://localhost/logger/<endpoint>:
#   POST register (station, callsign, locator, ...) -> "registered <station>"
#   POST log      (station, source, severity, message) -> "logged"
#   GET  command?station=X -> last command ("" if none); POST command (station, command)
#   GET  profile?station=X -> last profile or 404 "no profile"; POST profile (station, profile)
#   GET  <base> -> HTML page of all stations
#   GET  /downloads/<file> -> that file of the downloads folder, or 404 (the update site)
# The plain-http port is also an HTTP proxy for absolute http:// URLs (answers with
# a file from the downloads folder or with this page) and tunnels CONNECT to localhost.
# Usage: python3 weblogger.py   (env WEBLOGGER_DATA, WEBLOGGER_DOWNLOADS,
#        WEBLOGGER_HTTPS_PORT, WEBLOGGER_HTTP_PORT)
import html, json, os, select, socket, ssl, sys, threading, time
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlsplit

HERE = os.path.dirname(os.path.abspath(__file__))
DATA_DIR = os.environ.get("WEBLOGGER_DATA", os.path.join(HERE, "data"))
DOWNLOADS = os.environ.get("WEBLOGGER_DOWNLOADS", os.path.join(HERE, "downloads"))
CERTS = os.path.join(HERE, "certs")
HTTPS_PORT = int(os.environ.get("WEBLOGGER_HTTPS_PORT", "443"))
HTTP_PORT = int(os.environ.get("WEBLOGGER_HTTP_PORT", "80"))
DATA_FILE = os.path.join(DATA_DIR, "weblogger.json")
MAX_LOG = 1000          # log entries kept per station
LOCAL_HOSTS = ("localhost", "127.0.0.1", "::1", "")

lock = threading.Lock()
stations = {}           # code -> {"fields": {}, "registered": t, "log": [], "command": "", "profile": None}


def load():
    global stations
    if os.path.exists(DATA_FILE):
        with open(DATA_FILE, encoding="utf-8") as f:
            stations = json.load(f).get("stations", {})


def save():  # call with lock held
    os.makedirs(DATA_DIR, exist_ok=True)
    tmp = DATA_FILE + ".tmp"
    with open(tmp, "w", encoding="utf-8") as f:
        json.dump({"stations": stations}, f, indent=1, ensure_ascii=False)
    os.replace(tmp, DATA_FILE)


def station(code):  # call with lock held
    return stations.setdefault(code, {"fields": {}, "registered": "", "log": [],
                                      "command": "", "profile": None})


def now():
    return time.strftime("%Y-%m-%d %H:%M:%S")


def page():
    e = html.escape
    out = ["<!DOCTYPE html><html><head><meta charset='utf-8'><title>Web logger stand-in</title>",
           "</head><body><h1>Web logger (test stand-in)</h1>"]
    with lock:
        if not stations:
            out.append("<p>No stations yet.</p>")
        for code in sorted(stations):
            s = stations[code]
            out.append("<h2>%s</h2><p>Registered: %s</p><table border='1'>" % (e(code), e(s["registered"] or "never")))
            for k, v in s["fields"].items():
                out.append("<tr><th>%s</th><td>%s</td></tr>" % (e(k), e(v)))
            out.append("</table><p>Command: <code>%s</code></p>" % e(s["command"]))
            if s["profile"] is not None:
                out.append("<p>Profile:</p><pre>%s</pre>" % e(s["profile"]))
            out.append("<p>Last log lines:</p><pre>")
            for x in s["log"][-20:]:
                out.append(e("%s [%s] %s: %s" % (x["time"], x["severity"], x["source"], x["message"])))
            out.append("</pre>")
    out.append("</body></html>")
    return "\n".join(out)


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"
    timeout = 60
    server_version = "WebLoggerStandIn/1.0"

    def log_message(self, fmt, *args):
        sys.stderr.write("%s %s %s\n" % (now(), self.server.name, fmt % args))

    def reply(self, code, body, ctype="text/plain; charset=utf-8"):
        if isinstance(body, str):
            body = body.encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", ctype)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        if self.command != "HEAD":
            self.wfile.write(body)

    def do_GET(self):
        self.handle_request()

    do_HEAD = do_GET

    def do_POST(self):
        self.handle_request()

    def do_CONNECT(self):
        # https through the proxy: only to localhost, tunnelled to our https port
        host = self.path.rsplit(":", 1)[0].strip("[]").lower()
        if host not in LOCAL_HOSTS:
            return self.reply(502, "stand-in proxy: no tunnels to other hosts")
        try:
            up = socket.create_connection(("127.0.0.1", HTTPS_PORT), timeout=10)
        except OSError as ex:
            return self.reply(502, "cannot reach https port: %s" % ex)
        self.send_response(200, "Connection established")
        self.end_headers()
        self.close_connection = True
        socks = [self.connection, up]
        try:
            while True:
                ready, _, _ = select.select(socks, [], [], 60)
                if not ready:
                    break
                for s in ready:
                    data = s.recv(65536)
                    if not data:
                        return
                    (up if s is self.connection else self.connection).sendall(data)
        except OSError:
            pass
        finally:
            up.close()

    def handle_request(self):
        url = urlsplit(self.path)
        if url.scheme and (url.hostname or "").lower() not in LOCAL_HOSTS:
            if self.server.name != "http":
                return self.reply(400, "not a proxy")
            return self.proxy(url)
        if url.path.startswith("/downloads/"):
            return self.proxy(url, page_if_missing=False)
        form = parse_qs(url.query, keep_blank_values=True)
        if self.command == "POST":
            n = int(self.headers.get("Content-Length") or 0)
            body = self.rfile.read(n).decode("utf-8", "replace") if n else ""
            form.update(parse_qs(body, keep_blank_values=True))
        form = {k: v[-1] for k, v in form.items()}
        endpoint = [p for p in url.path.split("/") if p][-1:] or [""]
        fn = getattr(self, "api_" + endpoint[0].lower(), None)
        if fn is None:
            if self.command == "POST":
                return self.reply(404, "unknown endpoint")
            return self.reply(200, page(), "text/html; charset=utf-8")
        code = form.get("station", "").strip()
        if not code:
            return self.reply(400, "missing station")
        fn(code, form)

    def proxy(self, url, page_if_missing=True):
        name = url.path.rstrip("/").rsplit("/", 1)[-1]
        path = os.path.join(DOWNLOADS, name)
        if name and not name.startswith(".") and os.path.isfile(path):
            with open(path, "rb") as f:
                return self.reply(200, f.read(), "application/octet-stream")
        if not page_if_missing:
            return self.reply(404, "no such file")
        self.reply(200, page(), "text/html; charset=utf-8")

    def api_register(self, code, form):
        with lock:
            s = station(code)
            s["fields"] = {k: v for k, v in form.items() if k != "station"}
            s["registered"] = now()
            save()
        self.reply(200, "registered " + code)

    def api_log(self, code, form):
        if self.command != "POST":
            return self.reply(405, "POST only")
        entry = {"time": now()}
        entry.update({k: form.get(k, "") for k in ("source", "severity", "message")})
        with lock:
            s = station(code)
            s["log"] = (s["log"] + [entry])[-MAX_LOG:]
            save()
        self.reply(200, "logged")

    def api_command(self, code, form):
        with lock:
            if self.command == "POST":
                station(code)["command"] = form.get("command", "")
                save()
                msg = "command set"
            else:
                msg = stations.get(code, {}).get("command", "")
        self.reply(200, msg)

    def api_profile(self, code, form):
        with lock:
            if self.command == "POST":
                station(code)["profile"] = form.get("profile", "").replace("\r\n", "\n")
                save()
                code_, msg = 200, "profile set"
            else:
                p = stations.get(code, {}).get("profile")
                code_, msg = (404, "no profile") if p is None else (200, p)
        self.reply(code_, msg)


def serve(name, port, ctx=None):
    srv = ThreadingHTTPServer(("127.0.0.1", port), Handler)
    srv.daemon_threads = True
    srv.name = name
    srv.handle_error = lambda req, addr: sys.stderr.write(
        "%s %s error from %s: %s\n" % (now(), name, addr[0], sys.exc_info()[1]))
    if ctx:  # handshake in the handler thread, not in accept()
        srv.socket = ctx.wrap_socket(srv.socket, server_side=True, do_handshake_on_connect=False)
    t = threading.Thread(target=srv.serve_forever, daemon=True)
    t.start()
    sys.stderr.write("%s listening on %s://127.0.0.1:%d\n" % (now(), name, port))
    return t


def main():
    load()
    os.makedirs(DOWNLOADS, exist_ok=True)
    ctx = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
    try:
        ctx.load_cert_chain(os.path.join(CERTS, "server.pem"), os.path.join(CERTS, "server.key"))
    except OSError as ex:
        sys.exit("cannot load certs/server.pem + server.key (run setup.sh first): %s" % ex)
    threads = [serve("https", HTTPS_PORT, ctx), serve("http", HTTP_PORT)]
    try:
        for t in threads:
            t.join()
    except KeyboardInterrupt:
        pass


if __name__ == "__main__":
    main()
