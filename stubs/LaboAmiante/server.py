#!/usr/bin/env python3
"""Stand-in for the asbestos laboratories' order and results service ("Gestion Amiante") that part 025
(mAmiPostLabo, MelviTec) talks to, on 127.0.0.1.

ROOT/laboratoires.json lists the laboratories (objects with Nom_Labo_Amiante_API, Cle_API_Laboratoire, the
contact fields...). The orders it takes are kept in ROOT/commandes/N.json; a laboratory gives its results
by writing ROOT/resultats/N.json ({"<sample reference>": "<result>"}). It answers:
  GET  /laboratoires  the laboratories
  POST /commandes     an order (025's C_Commande_Labo in JSON) sent with the header X-Api-Key of one of
                      the laboratories: it registers the order's samples that have a reference
                      (prelevement_num) and answers {"NumCommande": N, "Prelevements": [{"NumReference": ...,
                      "Resultat": ""}]}; 401 {"erreur": ...} for a key it does not know, 422 for an order
                      without any sample reference
  GET  /commandes/N   the order's samples with their result ("" while none is given) and, for a result,
                      DateResultat (when the results file was written); 404 for an unknown order
Usage: server.py --root DIR [--port N]; port 0 takes a free port. The first line printed is the port.
"""
import argparse, datetime, json, os, re
from http.server import HTTPServer, BaseHTTPRequestHandler


def lire(path, defaut):
    return json.load(open(path, encoding="utf-8")) if os.path.isfile(path) else defaut


class Handler(BaseHTTPRequestHandler):
    def answer(self, obj, code=200):
        body = json.dumps(obj, ensure_ascii=False).encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def chemin(self, *parts):
        return os.path.join(self.server.root, *parts)

    def commande(self, numero):
        commande = lire(self.chemin("commandes", numero + ".json"), None)
        if commande is None:
            return None
        fichier = self.chemin("resultats", numero + ".json")
        resultats = lire(fichier, {})
        date = datetime.datetime.fromtimestamp(os.path.getmtime(fichier)).strftime("%Y-%m-%d %H:%M:%S") if resultats else ""
        return {"NumCommande": numero, "Prelevements": [
            {"NumReference": ref, "Resultat": resultats.get(ref, ""), "DateResultat": date if ref in resultats else ""}
            for ref in commande["references"]]}

    def do_GET(self):
        path = self.path.split("?")[0]
        if path == "/laboratoires":
            return self.answer(lire(self.chemin("laboratoires.json"), []))
        m = re.fullmatch(r"/commandes/([0-9]+)", path)
        reponse = m and self.commande(m.group(1))
        if not reponse:
            return self.answer({"erreur": "commande inconnue"}, 404)
        self.answer(reponse)

    def do_POST(self):
        if self.path.split("?")[0] != "/commandes":
            return self.answer({"erreur": "adresse inconnue"}, 404)
        demande = json.loads(self.rfile.read(int(self.headers.get("Content-Length", 0))) or b"{}")
        cles = [l.get("Cle_API_Laboratoire") for l in lire(self.chemin("laboratoires.json"), [])]
        if not self.headers.get("X-Api-Key") or self.headers.get("X-Api-Key") not in cles:
            return self.answer({"erreur": "clé API inconnue"}, 401)
        references = [p["prelevement_num"] for p in demande.get("Liste_commande_prelevement") or [] if p.get("prelevement_num")]
        if not references:
            return self.answer({"erreur": "aucun prélèvement référencé dans la commande"}, 422)
        os.makedirs(self.chemin("commandes"), exist_ok=True)
        numero = str(len(os.listdir(self.chemin("commandes"))) + 1)
        json.dump({"commande": demande, "references": references},
                  open(self.chemin("commandes", numero + ".json"), "w", encoding="utf-8"), ensure_ascii=False)
        self.answer(self.commande(numero))

    def log_message(self, *args):
        pass


def main():
    parser = argparse.ArgumentParser()
    parser.add_argument("--root", required=True)
    parser.add_argument("--port", type=int, default=8767)
    args = parser.parse_args()
    server = HTTPServer(("127.0.0.1", args.port), Handler)
    server.root = os.path.realpath(args.root)
    print(server.server_address[1], flush=True)
    server.serve_forever()


if __name__ == "__main__":
    main()
