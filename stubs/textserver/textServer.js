// Stand-in for the "textServer" node program that CC Theater starts (frmTimecode.ServerAndSerial.vb,
// startNodeJs) as:
//   node textServer --port=P [--sslPort=S [--certDir=C]] --defaultRoute=R --specialDir=D
// It takes captions from the tcp stand-in (POST /caption?channel=program,type,language with a
// JSON body {attrs, text}) and serves plain HTML pages that show the latest caption and reload
// themselves every second:
//   /mobile, /hybrid, /projector, /projector.html  [?channel=program,type,language]
//   (no channel: mobile and hybrid show every channel, projector the latest of any)
//   /captions.json[?channel=...]   the same data as JSON
//   /                              redirects to /<defaultRoute>
// sslPort, certDir and specialDir are accepted and not used (plain HTTP only).
// Built-in modules only, and entities.js beside it.
'use strict';
const http = require('http');
const { htmlDecode } = require('./entities');

const args = {};
for (let i = 2; i < process.argv.length; i++) {
  const m = /^--?([^=]+)(?:=(.*))?$/.exec(process.argv[i]);
  if (m) args[m[1]] = m[2] === undefined ? true : m[2];
  else console.log('textServer: ignoring argument ' + JSON.stringify(process.argv[i]));
}
const port = parseInt(args.port || '80', 10);
const defaultRoute = String(args.defaultRoute && args.defaultRoute !== true ? args.defaultRoute : 'mobile').replace(/^\/+/, '');

const channels = new Map(); // key (lower case) -> caption record
let latest = null;
let seq = 0;

const key = (c) => String(c || '').split(',').map((x) => x.trim()).join(',').toLowerCase();

function esc(s) {
  return String(s).replace(/[&<>"']/g, (c) => ({ '&': '&amp;', '<': '&lt;', '>': '&gt;', '"': '&quot;', "'": '&#39;' }[c]));
}

// The caption text is the program's own markup (<br />, <span style=..>, <pre>, <erase>).
// Keep only its words and line breaks; everything shown is escaped again when the page is built.
function toLines(markup) {
  const erase = /<erase\s*\/?>/i.test(markup);
  let s = markup.replace(/<erase\s*\/?>/gi, '');
  s = s.replace(/<br\s*\/?>/gi, '\n').replace(/<\/?(p|div)\b[^>]*>/gi, '\n');
  s = s.replace(/<\/?[a-zA-Z!][^>]*>/g, '');
  s = htmlDecode(s).replace(/\r\n?/g, '\n');
  const lines = s.split('\n').map((l) => l.replace(/\s+$/, ''));
  while (lines.length && !lines[0].trim()) lines.shift();
  while (lines.length && !lines[lines.length - 1].trim()) lines.pop();
  return { erase, lines };
}

// Only simple, well-formed attribute values are turned into CSS.
function styleFor(attrs, page) {
  const a = attrs || {};
  const css = [];
  const color = a.color || a.fgcolor;
  if (/^(#[0-9a-f]{3,8}|[a-z]{1,30})$/i.test(color || '')) css.push('color:' + color);
  if (/^(#[0-9a-f]{3,8}|[a-z]{1,30})$/i.test(a.bgcolor || '')) css.push('background-color:' + a.bgcolor);
  if (/^(left|right|center|justify|start|end)$/i.test(a.textalign || '')) css.push('text-align:' + a.textalign);
  const fs = String(a['fontsize' + page] || '').replace(/^\s*font-size\s*:\s*/i, '').replace(/;\s*$/, '');
  if (/^\d+(\.\d+)?(px|em|rem|%|pt|vw|vh)$/i.test(fs)) css.push('font-size:' + fs);
  if (/^[a-z0-9 ,\-]{1,100}$/i.test(a['fontfamily' + page] || '')) css.push('font-family:' + a['fontfamily' + page]);
  return css.join(';');
}

function captionHtml(rec, page) {
  if (!rec) return '<div class="cap"></div>';
  const body = rec.lines.map(esc).join('<br>');
  return '<div class="cap" style="' + esc(styleFor(rec.attrs, page)) + '">' + body + '</div>';
}

function pageHtml(page, chan) {
  let inner;
  if (chan) {
    inner = captionHtml(channels.get(key(chan)), page);
  } else if (page === 'projector') {
    inner = captionHtml(latest, page);
  } else {
    inner = [...channels.values()].map((r) => '<h2>' + esc(r.channel) + '</h2>' + captionHtml(r, page)).join('\n');
  }
  return '<!DOCTYPE html>\n<html><head><meta charset="utf-8">' +
    '<meta http-equiv="refresh" content="1">' +
    '<meta name="viewport" content="width=device-width, initial-scale=1">' +
    '<title>' + esc(page + (chan ? ' ' + chan : '')) + '</title>' +
    '<style>body{font-family:sans-serif;margin:1em}.cap{padding:.3em;white-space:pre-wrap}' +
    (page === 'projector' ? 'body{background:black;color:white}.cap{font-size:2em}' : '') +
    'h2{font-size:.8em;color:gray;margin:.5em 0 0}</style></head>\n<body class="' + page + '">\n' +
    inner + '\n</body></html>\n';
}

function send(res, status, type, body, extra) {
  res.writeHead(status, Object.assign({ 'Content-Type': type, 'Cache-Control': 'no-store' }, extra || {}));
  res.end(body);
}

const server = http.createServer((req, res) => {
  const url = new URL(req.url, 'http://x');
  const path = url.pathname.replace(/\/+$/, '') || '/';
  const chan = url.searchParams.get('channel');

  if (req.method === 'POST' && path === '/caption') {
    const chunks = [];
    req.on('data', (c) => chunks.push(c));
    req.on('end', () => {
      let msg;
      try { msg = JSON.parse(Buffer.concat(chunks).toString('utf8')); } catch (e) { return send(res, 400, 'text/plain', 'bad JSON\n'); }
      if (!chan) return send(res, 400, 'text/plain', 'channel missing\n');
      const { erase, lines } = toLines(String(msg.text || ''));
      const rec = { channel: chan.trim(), seq: ++seq, time: new Date().toISOString(), attrs: msg.attrs || {},
        captionStyle: (msg.attrs && msg.attrs.captionstyle) || '', lines: erase ? [] : lines };
      channels.set(key(chan), rec);
      latest = rec;
      console.log('textServer: #' + rec.seq + ' [' + rec.channel + '] ' + JSON.stringify(rec.lines.join('\n')));
      send(res, 200, 'text/plain', 'ok ' + rec.seq + '\n');
    });
    return;
  }
  if (req.method !== 'GET' && req.method !== 'HEAD') return send(res, 405, 'text/plain', 'method not allowed\n');
  if (path === '/') return send(res, 302, 'text/plain', 'see /' + defaultRoute + '\n', { Location: '/' + defaultRoute });
  if (path === '/captions.json') {
    const data = chan ? (channels.get(key(chan)) || null) : { latest, channels: [...channels.values()] };
    return send(res, 200, 'application/json; charset=utf-8', JSON.stringify(data) + '\n');
  }
  const m = /^\/(mobile|hybrid|projector)(\.html?)?$/i.exec(path);
  if (m) return send(res, 200, 'text/html; charset=utf-8', pageHtml(m[1].toLowerCase(), chan));
  send(res, 404, 'text/plain', 'not found\n');
});

server.on('error', (e) => { console.error('textServer: ' + e.message); process.exit(1); });
server.listen(port, () => {
  console.log('textServer: listening on port ' + server.address().port + ', / -> /' + defaultRoute +
    (args.sslPort ? ' (sslPort ' + args.sslPort + ' ignored: plain HTTP only)' : '') +
    (args.specialDir ? ', specialDir ' + args.specialDir : ''));
});
