#!/usr/bin/env python3
"""Stand-in for the ADEME's DPE observatory API that part 016 (mDPE_2020_ADEME) sends DPEs to, on 127.0.0.1.

  POST /oauth/token                 JSON {"username", "password"}: {"id_token": T}, or 401 when either is empty
  POST /dpe_logement/v2/xml         the DPE XML (root <dpe>), with "Authorization: Bearer T": checks the
  POST /audit_logement/v2/xml       fields below; {"status": "200", "numero_dpe": N, "id": ...} once it is
                                    right, else 400 {"status": "400", "erreurs": [{"balise", "message"}]}
  GET  /dpe_logement_neuf/v2/indicateurs_performance/N/qr_code
                                    {"qrcode_as_string": link of N} for a number it gave, else 404
The checks: the fields in OBLIGATOIRES must be there and not empty; dates and numbers must read as such;
a postcode has 5 digits, a year lies between 1000 and this year, a surface is above 0, a class is A to G.
Numbers are YY (year of the DPE) + the postcode's 2 first digits + "E" + a 7-digit count + a letter.
Tokens and numbers live in memory. Usage: server.py [--port N]; port 0 (default) takes a free port, the
first line printed is the port.
"""
import argparse, datetime, json, re, uuid
import xml.etree.ElementTree as ET
from http.server import HTTPServer, BaseHTTPRequestHandler

AN = datetime.date.today().year
OBLIGATOIRES = {
    "administratif/date_etablissement_dpe": "date",
    "administratif/diagnostiqueur/nom_diagnostiqueur": "texte",
    "administratif/diagnostiqueur/prenom_diagnostiqueur": "texte",
    "administratif/diagnostiqueur/numero_certification_diagnostiqueur": "texte",
    "administratif/geolocalisation/adresses/adresse_bien/code_postal_brut": "code_postal",
    "administratif/geolocalisation/adresses/adresse_bien/nom_commune_brut": "texte",
    "logement/caracteristique_generale/annee_construction": "annee",
    "logement/caracteristique_generale/surface_habitable_logement": "surface",
    "logement/sortie/ep_conso/classe_bilan_dpe": "classe",
    "logement/sortie/emission_ges/classe_emission_ges": "classe",
}


def erreur_valeur(genre, texte):
    if genre == "date":
        try:
            return None if datetime.date.fromisoformat(texte).year > 1 else "date non renseignée"
        except ValueError:
            return "date invalide : " + texte
    if genre == "code_postal":
        return None if re.fullmatch(r"\d{5}", texte) else "code postal invalide : " + texte
    if genre == "annee":
        return None if texte.isdigit() and 1000 <= int(texte) <= AN else "année invalide : " + texte
    if genre == "surface":
        try:
            return None if float(texte) > 0 else "surface nulle ou négative : " + texte
        except ValueError:
            return "nombre invalide : " + texte
    if genre == "classe":
        return None if texte in list("ABCDEFG") else "classe invalide (A à G) : " + texte
    return None


def controler(xml):
    try:  # the declaration (utf-16 when written to a string) is left aside: the body came as UTF-8
        racine = ET.fromstring(re.sub(r"^\s*<\?xml[^>]*\?>", "", xml))
    except ET.ParseError as ex:
        return None, [{"balise": "dpe", "message": "XML illisible : %s" % ex}]
    if racine.tag != "dpe":
        return None, [{"balise": racine.tag, "message": "la racine doit être <dpe>"}]
    erreurs = []
    for chemin, genre in OBLIGATOIRES.items():
        noeud = racine.find(chemin)
        texte = (noeud.text or "").strip() if noeud is not None else ""
        message = "champ obligatoire absent" if not texte else erreur_valeur(genre, texte)
        if message:
            erreurs.append({"balise": chemin, "message": message})
    return racine, erreurs


class Handler(BaseHTTPRequestHandler):
    def answer(self, objet, code=200):
        body = json.dumps(objet, ensure_ascii=False).encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def corps(self):
        return self.rfile.read(int(self.headers.get("Content-Length") or 0)).decode("utf-8")

    def autorise(self):
        jeton = (self.headers.get("Authorization") or "").replace("Bearer ", "", 1)
        return jeton in self.server.jetons

    def do_POST(self):
        if self.path == "/oauth/token":
            try:
                demande = json.loads(self.corps())
            except ValueError:
                demande = {}
            if not demande.get("username") or not demande.get("password"):
                return self.answer({"status": "401", "message": "Identifiant ou mot de passe ADEME absent"}, 401)
            jeton = uuid.uuid4().hex
            self.server.jetons.add(jeton)
            return self.answer({"id_token": jeton})
        if self.path not in ("/dpe_logement/v2/xml", "/audit_logement/v2/xml"):
            return self.answer({"status": "404", "message": "route inconnue"}, 404)
        if not self.autorise():
            return self.answer({"status": "401", "message": "jeton absent ou inconnu"}, 401)
        racine, erreurs = controler(self.corps())
        if erreurs:
            return self.answer({"status": "400", "message": "Le XML contient %d erreur(s)" % len(erreurs),
                                "code": "ERREUR_SAISIE", "erreurs": erreurs}, 400)
        self.server.compte += 1
        n = self.server.compte
        annee = racine.find("administratif/date_etablissement_dpe").text.strip()[2:4]
        cp = racine.find("administratif/geolocalisation/adresses/adresse_bien/code_postal_brut").text.strip()
        numero = "%s%sE%07d%s" % (annee, cp[:2], n, chr(ord("A") + n % 26))
        self.server.numeros.add(numero)
        self.answer({"status": "200", "message": "DPE enregistré", "code": "DPE_ENREGISTRE",
                     "numero_dpe": numero, "id": str(n)})

    def do_GET(self):
        m = re.fullmatch(r"/dpe_logement_neuf/v2/indicateurs_performance/([^/]+)/qr_code", self.path)
        if not m or m.group(1) not in self.server.numeros:
            return self.answer({"status": "404", "message": "DPE inconnu"}, 404)
        hote = "http://%s:%d" % self.server.server_address
        self.answer({"status": "200", "qrcode_as_string": "%s/dpe/%s" % (hote, m.group(1))})


def main():
    parser = argparse.ArgumentParser()
    parser.add_argument("--port", type=int, default=0)
    args = parser.parse_args()
    server = HTTPServer(("127.0.0.1", args.port), Handler)
    server.jetons, server.numeros, server.compte = set(), set(), 0
    print(server.server_address[1], flush=True)
    server.serve_forever()


if __name__ == "__main__":
    main()
