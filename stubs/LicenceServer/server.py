#!/usr/bin/env python3
"""Stand-in for the maker's licence server, on 127.0.0.1: it refuses every licence.

Any GET (e.g. /licence?serie=XXXX-XXXX-XXXX-XXXX-XXXX, as 003's activation window asks) is answered
{"valide": false, "message": "Licence inconnue"}; no serial number is known to it. Each request is printed
on a line after the port, so that a caller can see it was reached.
Usage: server.py [--port N]; port 0 (the default) takes a free port. The first line printed is the port.
"""
import argparse, json
from http.server import HTTPServer, BaseHTTPRequestHandler


class Handler(BaseHTTPRequestHandler):
    def do_GET(self):
        print(self.path, flush=True)
        body = json.dumps({"valide": False, "message": "Licence inconnue"}).encode()
        self.send_response(200)
        self.send_header("Content-Type", "application/json")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def log_message(self, *args):
        pass


if __name__ == "__main__":
    parser = argparse.ArgumentParser()
    parser.add_argument("--port", type=int, default=0)
    server = HTTPServer(("127.0.0.1", parser.parse_args().port), Handler)
    print(server.server_port, flush=True)
    server.serve_forever()
