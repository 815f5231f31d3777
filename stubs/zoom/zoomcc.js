// Stand-in for Zoom's closed-caption API, as frmZoom.vb uses it. Listens on 127.0.0.1:<port>
// (first argument, default 8199); the token pasted into the program is then e.g.
//   http://127.0.0.1:8199/closedcaption?id=test
// GET  .../closedcaption/seq?id=..          -> the highest sequence number accepted for that id,
//                                             as a plain number ("0" before any caption)
// POST .../closedcaption?id=..&lang=..&seq=N -> keeps the text/plain body as caption N, prints
//                                             it on stdout (one line), answers 200 text/plain
// GET  .../closedcaption?id=..               -> the captions kept for that id, one per line
//                                             ("N<TAB>lang<TAB>JSON text"), for tests
// Built-in modules only.
'use strict';
const http = require('http');

const port = parseInt(process.argv[2] || '8199', 10);
const meetings = new Map(); // id -> { last, captions: [{seq, lang, text}] }

function meeting(id) {
  if (!meetings.has(id)) meetings.set(id, { last: 0, captions: [] });
  return meetings.get(id);
}

function send(res, status, body) {
  res.writeHead(status, { 'Content-Type': 'text/plain; charset=utf-8' });
  res.end(body);
}

const server = http.createServer((req, res) => {
  const url = new URL(req.url, 'http://x');
  const id = url.searchParams.get('id') || '';
  const isSeq = /\/closedcaption\/seq\/?$/.test(url.pathname);
  const isCaption = /\/closedcaption\/?$/.test(url.pathname);

  if (req.method === 'GET' && isSeq) return send(res, 200, String(meeting(id).last));
  if (req.method === 'GET' && isCaption) {
    return send(res, 200, meeting(id).captions.map((c) => c.seq + '\t' + c.lang + '\t' + JSON.stringify(c.text) + '\n').join(''));
  }
  if (req.method === 'POST' && isCaption) {
    const chunks = [];
    req.on('data', (c) => chunks.push(c));
    req.on('end', () => {
      const seqText = url.searchParams.get('seq');
      if (seqText === null || !/^-?\d+$/.test(seqText.trim())) return send(res, 400, 'seq missing or not a number\n');
      const seq = parseInt(seqText, 10);
      const lang = url.searchParams.get('lang') || '';
      const text = Buffer.concat(chunks).toString('utf8');
      const m = meeting(id);
      m.captions.push({ seq, lang, text });
      if (seq > m.last) m.last = seq;
      console.log('zoomcc: id=' + JSON.stringify(id) + ' lang=' + lang + ' seq=' + seq + ' ' + JSON.stringify(text));
      send(res, 200, 'caption ' + seq + ' accepted (' + Buffer.byteLength(text) + ' bytes)\n');
    });
    return;
  }
  send(res, 404, 'not found\n');
});

server.on('error', (e) => { console.error('zoomcc: ' + e.message); process.exit(1); });
server.listen(port, '127.0.0.1', () => {
  console.log('zoomcc: listening on http://127.0.0.1:' + server.address().port + '/closedcaption?id=...');
});
