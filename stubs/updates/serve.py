#!/usr/bin/env python3
# Stand-in for the update server http://updates.example/ that UpdateDialog asks for
# Repository/csearcher/lastversion.txt. A plain HTTP proxy on 127.0.0.1:PORT (argument,
# default 8642) for GETs: it serves the path of the requested URL from this folder, 404
# otherwise. Point the program at it with http_proxy=http://127.0.0.1:PORT.
import os, sys
from http.server import HTTPServer, SimpleHTTPRequestHandler
from urllib.parse import urlsplit

ROOT = os.path.dirname(os.path.abspath(__file__))

class Handler(SimpleHTTPRequestHandler):
    def __init__(self, *args, **kwargs):
        super().__init__(*args, directory=ROOT, **kwargs)

    def do_GET(self):
        self.path = urlsplit(self.path).path or "/"   # absolute URL from a proxy client
        path = self.translate_path(self.path)
        if not os.path.isfile(path) or os.path.basename(path) == "serve.py":
            self.send_error(404)
            return
        super().do_GET()

port = int(sys.argv[1]) if len(sys.argv) > 1 else 8642
HTTPServer(("127.0.0.1", port), Handler).serve_forever()
