#!/usr/bin/env python3
"""Stand-in for the maker's cloud server, TORLAVO Cloud, on 127.0.0.1: the server that TORLAVO Action Cloud
(part 024, SollaBex) hands dossiers to and that TORLAVO Synchro (part 009, ZalmeRix) synchronises dossiers with.

The dossiers are JSON files ROOT/dossiers/ID.json ({"etat": "...", ...}); a dossier sent by the synchronisation
also has its files in ROOT/dossiers/ID.fichiers.json. IDs are URL-escaped in paths. It answers:
  POST /dossiers/ID   body {"raison_transfert": R}: adds R to the dossier's "transferts" list, saves the
                      file and answers the dossier as JSON, with "id_dossier"; an unknown dossier gets
                      404 {"erreur": "dossier inconnu"}
  GET  /dossiers/ID   the dossier as JSON, 404 {"erreur": ...} when there is none
  GET  /dossiers      every dossier, as a JSON list (each with "id_dossier")
  PUT  /dossiers/ID   body {"num_dossier", "date_modification", "raison_transfert",
                      "fichiers": [{"nom", "date", "contenu" (base64)}]}: creates or replaces the dossier's
                      files, records its number and date and the reason, answers the dossier
  GET  /dossiers/ID/fichiers   the files last sent, as that JSON list; 404 when none were sent
Usage: server.py --root DIR [--port N]; port 0 takes a free port. The first line printed is the port.
"""
import argparse, json, os, sys
from http.server import HTTPServer, BaseHTTPRequestHandler
from urllib.parse import unquote


class Handler(BaseHTTPRequestHandler):
    def answer(self, obj, code=200):
        body = json.dumps(obj, ensure_ascii=False).encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def route(self):
        """(id, part) of /dossiers/ID[/part], id None when the path names no dossier."""
        parts = self.path.split("?")[0].strip("/").split("/")
        if parts[0] != "dossiers" or len(parts) not in (2, 3):
            return None, None
        ident = unquote(parts[1])
        if not ident or ident.startswith(".") or "/" in ident or "\\" in ident:
            return None, None
        return ident, (parts[2] if len(parts) == 3 else None)

    def path_of(self, ident, suffix=".json"):
        return os.path.join(self.server.root, "dossiers", ident + suffix)

    def load(self, path):
        return json.load(open(path, encoding="utf-8"))

    def save(self, path, obj):
        os.makedirs(os.path.dirname(path), exist_ok=True)
        json.dump(obj, open(path, "w", encoding="utf-8"), ensure_ascii=False)

    def body(self):
        return json.loads(self.rfile.read(int(self.headers.get("Content-Length", 0))) or b"{}")

    def do_GET(self):
        if self.path.split("?")[0].rstrip("/") == "/dossiers":
            folder = os.path.join(self.server.root, "dossiers")
            names = sorted(n[:-5] for n in os.listdir(folder) if n.endswith(".json") and not n.endswith(".fichiers.json")) if os.path.isdir(folder) else []
            return self.answer([dict(self.load(self.path_of(n)), id_dossier=n) for n in names])
        ident, part = self.route()
        path = ident and self.path_of(ident, ".fichiers.json" if part == "fichiers" else ".json")
        if not path or part not in (None, "fichiers") or not os.path.isfile(path):
            return self.answer({"erreur": "dossier inconnu"}, 404)
        data = self.load(path)
        self.answer(data if part else dict(data, id_dossier=ident))

    def do_POST(self):
        demande = self.body()
        ident, part = self.route()
        if not ident or part or not os.path.isfile(self.path_of(ident)):
            return self.answer({"erreur": "dossier inconnu"}, 404)
        dossier = self.load(self.path_of(ident))
        dossier.setdefault("transferts", []).append(demande.get("raison_transfert", ""))
        self.save(self.path_of(ident), dossier)
        self.answer(dict(dossier, id_dossier=ident))

    def do_PUT(self):
        demande = self.body()
        ident, part = self.route()
        if not ident or part or not isinstance(demande.get("fichiers"), list) or not demande.get("date_modification"):
            return self.answer({"erreur": "dossier invalide"}, 400)
        dossier = self.load(self.path_of(ident)) if os.path.isfile(self.path_of(ident)) else {}
        dossier.update(num_dossier=demande.get("num_dossier", ident), date_modification=demande["date_modification"])
        dossier.setdefault("transferts", []).append(demande.get("raison_transfert", ""))
        self.save(self.path_of(ident, ".fichiers.json"), demande["fichiers"])
        self.save(self.path_of(ident), dossier)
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
