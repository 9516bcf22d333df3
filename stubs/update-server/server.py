#!/usr/bin/env python3
"""Stand-in for the maker's update site, which is not to be had.

A small HTTP server on 127.0.0.1 that serves update/SyncSAV/update.txt (a version number),
update/SyncSAV/esdate.txt (a date) and update/SyncSAV/esdata.db from a folder of its own: site/
beside this file, or the folder given. It also answers requests in the absolute form that a proxy
receives (GET http://updates.example/update/...), so the program's own address reaches it when
http_proxy points here. esdata.db is made from esdata.sql when the folder has none.

usage: python3 server.py PORT [FOLDER]
"""
import functools
import http.server
import os
import sqlite3
import sys
import urllib.parse

here = os.path.dirname(os.path.abspath(__file__))
port = int(sys.argv[1])
folder = sys.argv[2] if len(sys.argv) > 2 else os.path.join(here, "site")

database = os.path.join(folder, "update", "SyncSAV", "esdata.db")
if not os.path.exists(database):
    with open(os.path.join(here, "esdata.sql"), encoding="utf-8") as sql:
        connection = sqlite3.connect(database)
        connection.executescript(sql.read())
        connection.close()


class Handler(http.server.SimpleHTTPRequestHandler):
    def translate_path(self, path):
        # "http://updates.example/update/..." and "/update/..." name the same file
        return super().translate_path(urllib.parse.urlsplit(path).path)


server = http.server.ThreadingHTTPServer(("127.0.0.1", port), functools.partial(Handler, directory=folder))
print("serving", folder, "on 127.0.0.1:%d" % port, flush=True)
server.serve_forever()
