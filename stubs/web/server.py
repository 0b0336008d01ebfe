#!/usr/bin/env python3
"""Web stand-in: a local HTTP server that takes the place of the web sites the program reads.

The program reaches it through its own proxy setting (SettingsDB section "Proxy": ProxyUsed
True, ProxyAddress 127.0.0.1, ProxyPort = the port printed at start), so every request line
carries an absolute URL. The server picks the site module registered for the URL's host
(stubs/web/sites/<site>.py, which lists its hosts in HOSTS and answers in handle(req)) and
that module builds the page from its data file (stubs/web/data/<site>.json) and the request.

    python3 stubs/web/server.py [--port N] [--plugins DIR]

--port 0 (the default) takes a free port. The first line printed is "PORT <n>".
"""
import argparse
import importlib
import json
import os
import pkgutil
import sys
import threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, parse_qs

HERE = os.path.dirname(os.path.abspath(__file__))
sys.path.insert(0, HERE)
import sites  # noqa: E402

SITES = {}      # host -> module


def load_sites():
    for info in pkgutil.iter_modules(sites.__path__):
        mod = importlib.import_module("sites." + info.name)
        for host in getattr(mod, "HOSTS", []):
            SITES[host.lower()] = mod


class Request:
    """What a site module gets: method, host, path, query (name -> first value), form (POST
    body fields), body (raw text), url, data (the site's data file), config (server options)."""

    def __init__(self, method, url, headers, body, config, module):
        parts = urlsplit(url)
        self.method = method
        self.url = url
        self.host = (parts.hostname or "").lower()
        self.path = parts.path or "/"
        self.raw_query = parts.query
        self.query = {k: v[0] for k, v in parse_qs(parts.query, keep_blank_values=True).items()}
        self.headers = headers
        self.body = body.decode("utf-8", "replace")
        self.form = {}
        if "form-urlencoded" in headers.get("Content-Type", ""):
            self.form = {k: v[0] for k, v in parse_qs(self.body, keep_blank_values=True).items()}
        self.config = config
        self.data = load_data(module)


def load_data(module):
    name = getattr(module, "DATA", module.__name__.rsplit(".", 1)[-1] + ".json")
    path = os.path.join(HERE, "data", name)
    if not os.path.exists(path):
        return {}
    with open(path, encoding="utf-8") as f:   # read per request, so edits apply at once
        return json.load(f)


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"
    config = {}

    def answer(self):
        length = int(self.headers.get("Content-Length") or 0)
        body = self.rfile.read(length) if length else b""
        url = self.path
        if not url.lower().startswith("http"):     # not through a proxy: rebuild from Host
            url = "http://" + self.headers.get("Host", "localhost") + url
        host = (urlsplit(url).hostname or "").lower()
        module = SITES.get(host)
        if module is None:
            return self.send(404, "text/plain", "No site for host " + host)
        try:
            result = module.handle(Request(self.command, url, self.headers, body, self.config, module))
        except Exception as ex:  # a fault in a site module shows up as a 500 with its text
            return self.send(500, "text/plain", "%s: %s" % (type(ex).__name__, ex))
        self.send(*result)

    def send(self, status, ctype, text):
        data = text if isinstance(text, bytes) else text.encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", ctype)
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        if self.command != "HEAD":
            self.wfile.write(data)

    do_GET = do_POST = do_HEAD = answer

    def log_message(self, fmt, *args):
        if self.config.get("log"):
            sys.stderr.write("%s\n" % (fmt % args))


def main(argv=None):
    ap = argparse.ArgumentParser(description=__doc__.splitlines()[0])
    ap.add_argument("--port", type=int, default=0)
    ap.add_argument("--plugins", default=os.path.join(HERE, "..", "..", "bin", "Plugins"),
                    help="folder the update check's plugin files are served from")
    ap.add_argument("--log", action="store_true", help="log each request to stderr")
    args = ap.parse_args(argv)
    load_sites()
    Handler.config = {"plugins": os.path.abspath(args.plugins), "log": args.log}
    server = ThreadingHTTPServer(("127.0.0.1", args.port), Handler)
    server.daemon_threads = True
    print("PORT %d" % server.server_address[1], flush=True)
    try:
        server.serve_forever()
    except KeyboardInterrupt:
        pass


if __name__ == "__main__":
    main()
