"""Stand-in for the bank rate feeds and the licence server, which cannot be reached here.

Serves on 127.0.0.1, port from its argument:
  /boi/currency.xml?rdate=yyyyMMdd  that date's Bank of Israel rates from boi.xml (no CURRENCY on a date it lacks)
  /ecb/eurofxref-daily.xml          the latest day's ECB rates from ecb.xml
  /license                          always refuses (403)
"""
import os
import sys
import xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlparse

HERE = os.path.dirname(os.path.abspath(__file__))
ECB_NS = 'http://www.ecb.int/vocabulary/2002-08-01/eurofxref'
ET.register_namespace('gesmes', 'http://www.gesmes.org/xml/2002-08-01')
ET.register_namespace('', ECB_NS)


def boi_rates(rdate):
    for day in ET.parse(os.path.join(HERE, 'boi.xml')).getroot().findall('CURRENCIES'):
        if day.get('date') == rdate:
            del day.attrib['date']
            return day
    return ET.Element('CURRENCIES')


def ecb_rates():
    envelope = ET.parse(os.path.join(HERE, 'ecb.xml')).getroot()
    cube = envelope.find('{%s}Cube' % ECB_NS)
    for day in sorted(cube, key=lambda d: d.get('time'))[:-1]:
        cube.remove(day)
    return envelope


class Handler(BaseHTTPRequestHandler):
    def do_GET(self):
        url = urlparse(self.path)
        if url.path == '/boi/currency.xml':
            self.send_xml(boi_rates(parse_qs(url.query).get('rdate', [''])[0]))
        elif url.path == '/ecb/eurofxref-daily.xml':
            self.send_xml(ecb_rates())
        elif url.path == '/license':
            self.send_error(403, 'License refused')
        else:
            self.send_error(404)

    do_POST = do_GET

    def send_xml(self, element):
        body = ET.tostring(element, encoding='utf-8', xml_declaration=True)
        self.send_response(200)
        self.send_header('Content-Type', 'text/xml; charset=utf-8')
        self.send_header('Content-Length', str(len(body)))
        self.end_headers()
        self.wfile.write(body)


if __name__ == '__main__':
    ThreadingHTTPServer(('127.0.0.1', int(sys.argv[1])), Handler).serve_forever()
