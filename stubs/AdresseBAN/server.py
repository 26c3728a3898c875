#!/usr/bin/env python3
"""Stand-in for the national address base's search API (Base Adresse Nationale) that 016's AdresseHelper
and 037's TextBoxAdresseAutoComplete call, on 127.0.0.1.

It searches the addresses of a CSV file (id;numero;voie;code_postal;commune, a header line first; by
default adresses.csv beside this file) and answers
  GET /search/?q=TEXT&type=housenumber&limit=N
with a GeoJSON FeatureCollection whose features carry the properties id, label ("12 Rue de la Paix
75002 Paris"), name ("12 Rue de la Paix"), housenumber, street, postcode, city, type and score. An
address is found when each word of TEXT begins one of the words of its label (case and accents aside);
the best scores (the share of the label's words matched) come first, at most N (5 by default). Every
address is a house number: another type finds nothing. A TEXT of fewer than 3 characters is refused
(400), as the real API does.
Usage: server.py [--adresses FILE] [--port N]; port 0 takes a free port. The first line printed is the port.
"""
import argparse, csv, json, os, re, unicodedata
from http.server import HTTPServer, BaseHTTPRequestHandler
from urllib.parse import urlparse, parse_qs


def mots(texte):
    texte = unicodedata.normalize("NFD", texte.lower())
    texte = "".join(c for c in texte if unicodedata.category(c) != "Mn")
    return re.findall(r"[a-z0-9]+", texte)


def feature(a, score):
    name = a["numero"] + " " + a["voie"]
    return {"type": "Feature", "properties": {
        "id": a["id"], "label": name + " " + a["code_postal"] + " " + a["commune"], "name": name,
        "housenumber": a["numero"], "street": a["voie"], "postcode": a["code_postal"], "city": a["commune"],
        "type": "housenumber", "score": round(score, 4)}}


class Handler(BaseHTTPRequestHandler):
    def answer(self, obj, code=200):
        body = json.dumps(obj, ensure_ascii=False).encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def do_GET(self):
        url = urlparse(self.path)
        if url.path.rstrip("/") != "/search":
            return self.answer({"code": 404, "message": "not found"}, 404)
        args = parse_qs(url.query)
        q = args.get("q", [""])[0]
        if len(q.strip()) < 3:
            return self.answer({"code": 400, "message": "q must contain at least 3 chars"}, 400)
        limit = int(args.get("limit", ["5"])[0])
        demandes = mots(q)
        trouves = []
        if args.get("type", ["housenumber"])[0] == "housenumber":
            for rang, a in enumerate(self.server.adresses):
                label = mots(a["numero"] + " " + a["voie"] + " " + a["code_postal"] + " " + a["commune"])
                if all(any(m.startswith(d) for m in label) for d in demandes):
                    trouves.append((-len(demandes) / len(label), rang, a))
        trouves.sort(key=lambda t: (t[0], t[1]))
        self.answer({"type": "FeatureCollection", "query": q, "limit": limit,
                     "features": [feature(a, -s) for s, _, a in trouves[:limit]]})

    def log_message(self, *args):
        pass


def main():
    p = argparse.ArgumentParser()
    p.add_argument("--adresses", default=os.path.join(os.path.dirname(os.path.abspath(__file__)), "adresses.csv"))
    p.add_argument("--port", type=int, default=8768)
    a = p.parse_args()
    server = HTTPServer(("127.0.0.1", a.port), Handler)
    with open(a.adresses, encoding="utf-8") as f:
        server.adresses = list(csv.DictReader(f, delimiter=";"))
    print(server.server_address[1], flush=True)
    server.serve_forever()


if __name__ == "__main__":
    main()
