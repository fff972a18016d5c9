#!/usr/bin/env python3
"""Stand-in for the four SMS gateway operators that CSMS.vb calls (their servers can't be had here):
0 own web service (SOAP WS_SendSMS), 1 ASPSMS XML (SendTextSMS, ShowCredits), 2 Clickatell XML
(sendMsg, getBalance), 3 ZenneTix web service (SOAP singlesms, checkCredits); all but 0 over https.
Runs as the HTTP proxy the program reaches through http_proxy; https comes as CONNECT and is
answered with TLS inside the tunnel. Accounts from GATEWAY_ACCOUNTS (default accounts.json here),
every delivered message appended as a JSON line to GATEWAY_LOG, port GATEWAY_PORT (default 8642),
certificate GATEWAY_CERT / GATEWAY_KEY (start.sh makes them)."""
import itertools, json, os, socketserver, ssl, tempfile, threading
import xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, parse_qs

HERE = os.path.dirname(os.path.abspath(__file__))
ACCOUNTS = json.load(open(os.environ.get('GATEWAY_ACCOUNTS', os.path.join(HERE, 'accounts.json')), encoding='utf-8'))
LOG = os.environ.get('GATEWAY_LOG', os.path.join(tempfile.gettempdir(), 'sms-gateway.log'))
LOCK = threading.Lock()
MSGID = itertools.count(1)


def account(op, user, password, api_id=None):
    for a in ACCOUNTS[op]:
        if a['user'] == user and a['password'] == password and (api_id is None or a.get('api_id') == api_id):
            return a


def deliver(op, acc, sender, to, text):
    """Takes one credit and logs the message; False when the account has no credit left."""
    with LOCK:
        if acc['credits'] < 1:
            return False
        acc['credits'] -= 1
        with open(LOG, 'a', encoding='utf-8') as f:
            f.write(json.dumps({'operator': op, 'from': sender, 'to': to, 'text': text}, ensure_ascii=False) + '\n')
    return True


def fields(el):
    """Child elements by local name -> text."""
    return {c.tag.split('}')[-1]: c.text or '' for c in el}


def aspsms(body):
    # Answers stay under 20 XML nodes and without whitespace: the caller stops reading after 20.
    root = ET.fromstring(body)
    d = fields(root)
    acc = account('aspsms', d.get('Userkey'), d.get('Password'))
    if acc is None:
        code, extra = 3, '<ErrorDescription>Wrong user key or password</ErrorDescription>'
    elif d.get('Action') == 'ShowCredits':
        code, extra = 1, '<Credits>%s</Credits>' % acc['credits']
    elif d.get('Action') == 'SendTextSMS':
        ok = deliver('aspsms', acc, d.get('Originator', ''), root.findtext('Recipient/PhoneNumber', ''), d.get('MessageData', ''))
        code, extra = (1, '') if ok else (4, '<ErrorDescription>No credits left</ErrorDescription>')
    else:
        code, extra = 2, '<ErrorDescription>Unknown action</ErrorDescription>'
    return 200, 'text/xml', '<aspsms><ErrorCode>%d</ErrorCode>%s</aspsms>' % (code, extra)


def clickatell(body):
    # The XML travels url-encoded in the posted form field data, each character as %xx of its code (HTTPPOSTEncode).
    root = ET.fromstring(parse_qs(body.decode('latin-1'), encoding='latin-1')['data'][0])
    req = root[0]
    d = fields(req)
    acc = account('clickatell', d.get('user'), d.get('password'), d.get('api_id'))
    if acc is None:  # errors come as a document, with the same status as a success
        return 202, 'text/xml', '<clickAPI><xmlErrorResp><fault>Authentication failed</fault></xmlErrorResp></clickAPI>'
    if req.tag == 'getBalance':  # the caller reads the figure from the line that holds "ok"
        return 202, 'text/xml', '<clickAPI>\n<getBalanceResp>\n<ok>%s</ok>\n</getBalanceResp>\n</clickAPI>\n' % acc['credits']
    if req.tag == 'sendMsg':
        if deliver('clickatell', acc, d.get('from', ''), d.get('to', ''), d.get('text', '')):
            return 202, 'text/xml', '<clickAPI><sendMsgResp><apiMsgId>%d</apiMsgId></sendMsgResp></clickAPI>' % next(MSGID)
        return 202, 'text/xml', '<clickAPI><sendMsgResp><fault>No credits left</fault></sendMsgResp></clickAPI>'
    return 400, 'text/plain', 'unknown request'


def own(op, d):  # WS_SendSMS: 1 is success, -1 wrong login, -2 no credits
    acc = account('own', d.get('sUID'), d.get('sPW'), d.get('sApIId'))
    if acc is None:
        return -1
    return 1 if deliver('own', acc, d.get('sFrom', ''), d.get('sTo', ''), d.get('sMessage', '')) else -2


def zennetix(op, d):  # singlesms: message id (>= 0) or -1 wrong login, -2 no credits; checkCredits: credits or -1
    acc = account('zennetix', d.get('Mobile_Number'), d.get('Password'))
    if acc is None:
        return -1
    if op == 'checkCredits':
        return int(acc['credits'])
    return next(MSGID) if deliver('zennetix', acc, d['Mobile_Number'], d.get('To_Number', ''), d.get('Message', '')) else -2


def soap(ns, ops, handler, body):
    call = ET.fromstring(body).find('{http://schemas.xmlsoap.org/soap/envelope/}Body')[0]
    op = call.tag.split('}')[-1]
    if call.tag != '{%s}%s' % (ns, op) or op not in ops:
        return 500, 'text/plain', 'unknown operation'
    return 200, 'text/xml; charset=utf-8', (
        '<?xml version="1.0" encoding="utf-8"?><soap:Envelope xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/">'
        '<soap:Body><{0}Response xmlns="{1}"><{0}Result>{2}</{0}Result></{0}Response></soap:Body></soap:Envelope>'
    ).format(op, ns, handler(op, fields(call)))


ROUTES = {  # host + path -> (needs TLS, service)
    'xml1.aspsms.com/xmlsvr.asp': (True, lambda q, b: aspsms(b)),
    'xml2.aspsms.com/xmlsvr.asp': (True, lambda q, b: aspsms(b)),
    'api.clickatell.com/xml/xml': (True, lambda q, b: clickatell(b)),
    'www.smsgateway.example/cmsendsms.asmx': (False, lambda q, b: soap('http://tempuri.org/smsuser/CMSendSMS', ('WS_SendSMS',), own, b)),
    'www.zennetix.com/api/webservice.asmx': (True, lambda q, b: soap('http://www.zennetix.com/api/', ('singlesms', 'checkCredits'), zennetix, b)),
}


class Handler(BaseHTTPRequestHandler):
    protocol_version = 'HTTP/1.1'
    tls = False

    def do_CONNECT(self):
        self.send_response(200, 'Connection established')
        self.end_headers()
        ctx = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
        ctx.load_cert_chain(os.environ['GATEWAY_CERT'], os.environ['GATEWAY_KEY'])
        self.connection = ctx.wrap_socket(self.connection, server_side=True)
        self.rfile = self.connection.makefile('rb')
        self.wfile = socketserver._SocketWriter(self.connection)
        self.tls = True

    def do_POST(self):
        body = self.rfile.read(int(self.headers.get('Content-Length') or 0))
        u = urlsplit(self.path)
        host = (u.hostname or self.headers.get('Host', '').split(':')[0]).lower()
        tls, service = ROUTES.get(host + u.path, (None, None))
        if service is None or tls != self.tls:
            return self.answer(404, 'text/plain', 'not found')
        try:
            self.answer(*service(u.query, body))
        except (ET.ParseError, TypeError, IndexError, KeyError) as e:
            self.answer(400, 'text/plain', 'bad request: %s' % e)

    def answer(self, status, ctype, text):
        data = text.encode('utf-8')
        self.send_response(status)
        self.send_header('Content-Type', ctype)
        self.send_header('Content-Length', str(len(data)))
        self.end_headers()
        self.wfile.write(data)


if __name__ == '__main__':
    port = int(os.environ.get('GATEWAY_PORT', '8642'))
    print('SMS gateway stand-in on 127.0.0.1:%d, log %s' % (port, LOG), flush=True)
    ThreadingHTTPServer(('127.0.0.1', port), Handler).serve_forever()
