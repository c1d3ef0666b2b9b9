#!/usr/bin/env python3
"""Ersatz für den Update-Server des Herstellers, den src/frmHauptForm.vb und src/mdlCheckForUpdates.vb fragen.

- .../BrareNoVersion.php?prgversion=N: "Kein Update vorhanden", wenn N nicht älter ist als die hinterlegte
  Version, sonst die neuere Version als Text (src/mdlCheckForUpdates.vb CheckForUpdate prüft genau den ersten Text).
- .../BrareNoChange.txt (beliebige Schreibweise): der Änderungstext aus BrareNoChange.txt neben dieser Datei
  (CRLF-Zeilen; erste Zeile darf der Downloadlink sein, dann neueste zuerst mit V:<version>-Marken).

Hinterlegte Version: --version N oder UPDATE_VERSION, sonst die erste V:-Marke des Änderungstexts (1535).
Änderungstext: --changes DATEI oder UPDATE_CHANGES. Lauscht auf 127.0.0.1:80 (start.sh).
"""
import argparse, os, re
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, parse_qs

PFAD = "/dateien/v5/brareno/"
ap = argparse.ArgumentParser()
ap.add_argument("--version", type=int, default=os.environ.get("UPDATE_VERSION"))
ap.add_argument("--changes", default=os.environ.get("UPDATE_CHANGES",
                os.path.join(os.path.dirname(os.path.abspath(__file__)), "BrareNoChange.txt")))
ap.add_argument("--adresse", default=os.environ.get("UPDATE_ADRESSE", "127.0.0.1"))
args = ap.parse_args()


def aenderungstext():
    with open(args.changes, encoding="utf-8") as f:
        return "\r\n".join(f.read().splitlines()) + "\r\n"


def version():
    if args.version is not None:
        return int(args.version)
    return int(re.search(r"V:(\d+)", aenderungstext()).group(1))


class Handler(BaseHTTPRequestHandler):
    def antwort(self, code, text):
        daten = text.encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", "text/plain; charset=utf-8")
        self.send_header("Content-Length", str(len(daten)))
        self.end_headers()
        self.wfile.write(daten)

    def do_GET(self):
        url = urlsplit(self.path)
        pfad = url.path.lower()
        if pfad == PFAD + "brarenoversion.php":
            n = parse_qs(url.query).get("prgversion", [""])[0]
            if not n.isdigit():
                return self.antwort(400, "prgversion fehlt")
            v = version()
            return self.antwort(200, "Kein Update vorhanden" if int(n) >= v else str(v))
        if pfad == PFAD + "brarenochange.txt":
            return self.antwort(200, aenderungstext())
        self.antwort(404, "Nicht gefunden")


ThreadingHTTPServer((args.adresse, 80), Handler).serve_forever()
