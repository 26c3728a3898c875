#!/usr/bin/env python3
"""Stand-in for the maker's cloud server that TORLAVO Action Cloud (part 024, SollaBex) talks to, on 127.0.0.1.

The dossiers are JSON files ROOT/dossiers/ID.json ({"etat": "...", ...}). It answers:
  POST /dossiers/ID   body {"raison_transfert": R}: adds R to the dossier's "transferts" list, saves the
                      file and answers the dossier as JSON, with "id_dossier"; an unknown dossier gets
                      404 {"erreur": "dossier inconnu"}
  GET  /dossiers/ID   the dossier as JSON, 404 {"erreur": ...} when there is none
Usage: server.py --root DIR [--port N]; port 0 takes a free port. The first line printed is the port.
"""
import argparse, json, os, re, sys
from http.server import HTTPServer, BaseHTTPRequestHandler


class Handler(BaseHTTPRequestHandler):
    def answer(self, obj, code=200):
        body = json.dumps(obj, ensure_ascii=False).encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def dossier(self):
        m = re.fullmatch(r"/dossiers/([A-Za-z0-9_-]+)", self.path.split("?")[0])
        path = m and os.path.join(self.server.root, "dossiers", m.group(1) + ".json")
        return (m.group(1), path) if path and os.path.isfile(path) else (None, None)

    def do_GET(self):
        ident, path = self.dossier()
        if not path:
            return self.answer({"erreur": "dossier inconnu"}, 404)
        self.answer(dict(json.load(open(path, encoding="utf-8")), id_dossier=ident))

    def do_POST(self):
        demande = json.loads(self.rfile.read(int(self.headers.get("Content-Length", 0))) or b"{}")
        ident, path = self.dossier()
        if not path:
            return self.answer({"erreur": "dossier inconnu"}, 404)
        dossier = json.load(open(path, encoding="utf-8"))
        dossier.setdefault("transferts", []).append(demande.get("raison_transfert", ""))
        json.dump(dossier, open(path, "w", encoding="utf-8"), ensure_ascii=False)
        self.answer(dict(dossier, id_dossier=ident))

    def log_message(self, *args):
        pass


def main():
    parser = argparse.ArgumentParser()
    parser.add_argument("--root", required=True)
    parser.add_argument("--port", type=int, default=8766)
    args = parser.parse_args()
    server = HTTPServer(("127.0.0.1", args.port), Handler)
    server.root = os.path.realpath(args.root)
    print(server.server_address[1], flush=True)
    server.serve_forever()


if __name__ == "__main__":
    main()
