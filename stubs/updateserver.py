#!/usr/bin/env python3
# Stand-in for the update server that Updater.vb asks for updates.xml, which cannot be had here.
# It answers every GET with the update file (by default updates.xml beside this script).
# Usage: updateserver.py PORT [FILE]; point the program at it with http_proxy=http://127.0.0.1:PORT
import http.server
import os
import sys

port = int(sys.argv[1])
update_file = sys.argv[2] if len(sys.argv) > 2 else os.path.join(os.path.dirname(os.path.abspath(__file__)), "updates.xml")


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        with open(update_file, "rb") as f:
            body = f.read()
        self.send_response(200)
        self.send_header("Content-Type", "text/xml")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)


http.server.HTTPServer(("127.0.0.1", port), Handler).serve_forever()
