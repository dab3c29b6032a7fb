#!/usr/bin/env python3
"""Stand-in for the vendor's update site: static files over HTTP on 127.0.0.1 (Python's own http.server).

It lays out in DIR: PARAMETRI (the site's parameters: the program data's version and the descriptor's last
update), data.zip (the program's data, from the build), the version packages <RegistryName>/<name>.zip packed
from packages/<name>/ (a folder whose name ends in .zip becomes a zip inside the package), and BELLATRO.XML,
the descriptor, with each packed version's Crc and Size as the program computes them. Then it serves DIR on
PORT; every request, analytics included, is logged in DIR/requests.log.
Usage: serve.py DIR [PORT [DATA_ZIP]]
"""
import hashlib
import http.server
import io
import os
import shutil
import sys
import xml.etree.ElementTree as ET
import zipfile

HERE = os.path.dirname(os.path.abspath(__file__))
PARAMETRI = '[{"IDParametro":"ULTIMA_VERSIONE","ValoreStringa":"2026.1"},' \
            '{"IDParametro":"LASTUPDATE","ValoreStringa":"2026-12-01T00:00:00"}]'


def pack(folder):
    data = io.BytesIO()
    with zipfile.ZipFile(data, 'w', zipfile.ZIP_DEFLATED) as package:
        add(package, folder, '')
    return data.getvalue()


def add(package, folder, prefix):
    for name in sorted(os.listdir(folder)):
        path = os.path.join(folder, name)
        if os.path.isdir(path) and not name.endswith('.zip'):
            add(package, path, prefix + name + '/')
        else:
            package.writestr(prefix + name, pack(path) if os.path.isdir(path) else open(path, 'rb').read())


def main():
    site = os.path.abspath(sys.argv[1])
    port = int(sys.argv[2]) if len(sys.argv) > 2 else 8099
    data_zip = sys.argv[3] if len(sys.argv) > 3 else os.path.join(HERE, '..', '..', 'bin', 'data.zip')
    os.makedirs(site, exist_ok=True)
    shutil.copy(data_zip, os.path.join(site, 'data.zip'))
    with open(os.path.join(site, 'PARAMETRI'), 'w') as parameters:
        parameters.write(PARAMETRI)
    descriptor = ET.parse(os.path.join(HERE, 'BELLATRO.XML'))
    for version in descriptor.iter('clsVersion'):
        software, name = version.findtext('RegistryName'), version.findtext('RegistryName') + '_' + version.findtext('Version')
        if os.path.isdir(os.path.join(HERE, 'packages', name)):
            package = pack(os.path.join(HERE, 'packages', name))
            os.makedirs(os.path.join(site, software), exist_ok=True)
            with open(os.path.join(site, software, name + '.zip'), 'wb') as out:
                out.write(package)
            ET.SubElement(version, 'Crc').text = ''.join('%X' % b for b in hashlib.sha1(package).digest())
            ET.SubElement(version, 'Size').text = str(len(package))
    descriptor.write(os.path.join(site, 'BELLATRO.XML'), encoding='utf-8', xml_declaration=True)

    log = open(os.path.join(site, 'requests.log'), 'a')

    class Handler(http.server.SimpleHTTPRequestHandler):
        def __init__(self, *args, **kwargs):
            super().__init__(*args, directory=site, **kwargs)

        def log_message(self, format, *args):
            log.write(format % args + '\n')
            log.flush()

    http.server.ThreadingHTTPServer(('127.0.0.1', port), Handler).serve_forever()


if __name__ == '__main__':
    main()
