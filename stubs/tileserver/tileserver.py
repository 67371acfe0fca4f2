#!/usr/bin/env python3
"""Stand-in of the web demo server webdemo.tileviewer.example: an HTTP server on 127.0.0.1 that,
used as a proxy (http_proxy=http://127.0.0.1:PORT), answers a GET for any URL with the file under
this folder at that URL's path. Usage: python3 tileserver.py [port]  (0 picks a free port); it
prints the port it listens on."""
import http.server
import os
import sys
import urllib.parse

ROOT = os.path.dirname(os.path.abspath(__file__))


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        path = urllib.parse.unquote(urllib.parse.urlsplit(self.path).path)
        file = os.path.normpath(os.path.join(ROOT, path.lstrip('/')))
        if not file.startswith(ROOT + os.sep) or not os.path.isfile(file):
            self.send_error(404, 'No file for ' + path)
            return
        with open(file, 'rb') as f:
            data = f.read()
        self.send_response(200)
        self.send_header('Content-Length', str(len(data)))
        self.end_headers()
        self.wfile.write(data)


server = http.server.ThreadingHTTPServer(('127.0.0.1', int(sys.argv[1]) if len(sys.argv) > 1 else 8080), Handler)
print(server.server_address[1], flush=True)
server.serve_forever()
