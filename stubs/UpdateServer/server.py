#!/usr/bin/env python3
"""Stand-in for the maker's update server that 022's updater (Torlavo.Mise_a_jour) talks to, on 127.0.0.1.

From the files under --root it answers:
  GET /liste_fichiers.json   the list of the files to have: for each file under ROOT/fichiers, its path
                             (nom_fichier, "/" between folders), its address on this server
                             (chemin_web_fichier), its md5 (md5_web_fichier), its size (poids_suppose) and
                             a title; the entries of ROOT/liste_options.json ({"path": {field: value}}), if
                             there is one, are added to them (Indispensable, Initial_logiciel_necessitant_ce_fichier,
                             exclus_telechargement...)
  GET /fichiers/PATH         that file
Usage: server.py --root DIR [--port N]; port 0 takes a free port. The first line printed is the port.
"""
import argparse, hashlib, json, os, sys
from http.server import HTTPServer, BaseHTTPRequestHandler
from urllib.parse import urlsplit, unquote


class Handler(BaseHTTPRequestHandler):
    def answer(self, body, code=200):
        self.send_response(code)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def liste(self):
        base = os.path.join(self.server.root, "fichiers")
        options_path = os.path.join(self.server.root, "liste_options.json")
        options = json.load(open(options_path, encoding="utf-8")) if os.path.isfile(options_path) else {}
        entries = []
        for folder, _, names in os.walk(base):
            for name in sorted(names):
                path = os.path.join(folder, name)
                relative = os.path.relpath(path, base).replace(os.sep, "/")
                data = open(path, "rb").read()
                entry = {"nom_fichier": relative, "titre": relative, "chemin_web_fichier": "fichiers/" + relative,
                         "md5_web_fichier": hashlib.md5(data).hexdigest(), "poids_suppose": len(data)}
                entry.update(options.get(relative, {}))
                entries.append(entry)
        return json.dumps(entries).encode()

    def do_GET(self):
        url = unquote(urlsplit(self.path).path)
        if url == "/liste_fichiers.json":
            return self.answer(self.liste())
        path = os.path.realpath(os.path.join(self.server.root, url.lstrip("/")))
        if url.startswith("/fichiers/") and path.startswith(self.server.root + os.sep) and os.path.isfile(path):
            return self.answer(open(path, "rb").read())
        self.answer(b"", 404)

    def log_message(self, *args):
        pass


if __name__ == "__main__":
    parser = argparse.ArgumentParser()
    parser.add_argument("--root", required=True)
    parser.add_argument("--port", type=int, default=0)
    options = parser.parse_args()
    server = HTTPServer(("127.0.0.1", options.port), Handler)
    server.root = os.path.realpath(options.root)
    print(server.server_port, flush=True)
    server.serve_forever()
