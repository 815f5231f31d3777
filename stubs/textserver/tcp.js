// Stand-in for the "tcp" entrance-ramp node program that CC Theater starts (frmTimecode.ServerAndSerial.vb,
// startNodeJs) as:  node tcp -p <StreamPort> --textServer=http://<host>:<port>
// Stream windows (frmThread.vb) connect here by TCP and write, with no framing:
//   <login user=".." password=".." program=".." type=".." language=".." src=".."/>
//   <line serverCommand="true" ...>junk</line>            server commands (logged, not shown)
//   <line captionStyle=".." color=".." ...>TEXT</line>    captions, TEXT HTML-encoded
//   TEXT                                                  raw sends, URL-encoded
// Each caption is decoded and handed, with its attributes and the channel
// "program,type,language" of that connection's login, to textServer by HTTP POST
// /caption?channel=... (JSON body). Nothing is written back to the stream window: the program
// only queues and drops what it reads. Built-in modules only, and entities.js beside it.
'use strict';
const net = require('net');
const http = require('http');
const { StringDecoder } = require('string_decoder');
const { htmlDecode } = require('./entities');

function parseArgs(argv) {
  const o = {};
  for (let i = 0; i < argv.length; i++) {
    const a = argv[i];
    const m = /^--?([^=]+)(?:=(.*))?$/.exec(a);
    if (!m) { console.log('tcp: ignoring argument ' + JSON.stringify(a)); continue; }
    let v = m[2];
    if (v === undefined && i + 1 < argv.length && !argv[i + 1].startsWith('-')) v = argv[++i];
    o[m[1]] = v === undefined ? true : v;
  }
  return o;
}

// "http://localhost:80", and also what the program may really pass: "http://http://localhost:80"
// (host setting holding a scheme). No port means 80.
function parseTarget(s) {
  let rest = String(s || 'localhost').trim();
  while (/^[a-z]+:\/\//i.test(rest)) rest = rest.replace(/^[a-z]+:\/\//i, '');
  rest = rest.split('/')[0];
  const m = /^(.*?)(?::(\d*))?$/.exec(rest);
  const port = parseInt(m[2], 10);
  return { host: m[1] || 'localhost', port: port > 0 && port < 65536 ? port : 80 };
}

const args = parseArgs(process.argv.slice(2));
const listenPort = parseInt(args.p || args.port || '8124', 10);
const target = parseTarget(args.textServer);

// Attributes of an opening tag; names lower-cased (the program writes both bgcolor and bgColor).
function parseAttrs(tag) {
  const attrs = {};
  const re = /([A-Za-z_:][-\w:.]*)\s*=\s*(?:"([^"]*)"|'([^']*)'|([^\s"'>\/=]+))/g;
  let m;
  while ((m = re.exec(tag)) !== null) {
    const v = m[2] !== undefined ? m[2] : m[3] !== undefined ? m[3] : m[4];
    attrs[m[1].toLowerCase()] = htmlDecode(v);
  }
  return attrs;
}

// Index just past the '>' that ends the tag starting at `from`, minding quotes; -1 if not yet here.
function tagEnd(buf, from) {
  let q = null;
  for (let i = from; i < buf.length; i++) {
    const c = buf[i];
    if (q) { if (c === q) q = null; }
    else if (c === '"' || c === "'") q = c;
    else if (c === '>') return i + 1;
  }
  return -1;
}

// Hand-offs go one at a time so captions reach textServer in the order they were sent.
let chain = Promise.resolve();
function handOff(channel, attrs, text) {
  const body = Buffer.from(JSON.stringify({ attrs, text }), 'utf8');
  chain = chain.then(() => new Promise((resolve) => {
    const req = http.request({
      host: target.host, port: target.port, method: 'POST',
      path: '/caption?channel=' + encodeURIComponent(channel),
      headers: { 'Content-Type': 'application/json; charset=utf-8', 'Content-Length': body.length },
    }, (res) => { res.resume(); res.on('end', resolve); });
    req.on('error', (e) => { console.log('tcp: textServer ' + target.host + ':' + target.port + ': ' + e.message); resolve(); });
    req.end(body);
  }));
}

let nextConn = 1;
const server = net.createServer((sock) => {
  const id = nextConn++;
  const who = sock.remoteAddress + ':' + sock.remotePort;
  const dec = new StringDecoder('utf8');
  let buf = '';
  let channel = null;
  console.log('tcp: #' + id + ' connected from ' + who);

  function handleLine(attrs, content) {
    if (String(attrs.servercommand).toLowerCase() === 'true') {
      const a = Object.assign({}, attrs); delete a.servercommand;
      console.log('tcp: #' + id + ' server command ' + JSON.stringify(a));
      return;
    }
    if (channel === null) { console.log('tcp: #' + id + ' caption before login dropped'); return; }
    // Content is HTML-encoded markup (some senders add literal <br/>/<span> around it);
    // sendIthBurstPublic sends "%" as "%25".
    const text = htmlDecode(content).replace(/%25/g, '%');
    console.log('tcp: #' + id + ' caption [' + channel + '] ' + (attrs.captionstyle || '') + ' ' + JSON.stringify(text));
    handOff(channel, attrs, text);
  }

  // A raw send (frmThread.sendBurst: Clear Screen, the barker, timed playback) is URL-encoded
  // text with no markup around it. Anything else outside a message is ignored.
  function handleRaw(raw) {
    const s = raw.trim();
    if (!s) return;
    if (s.includes('<') || channel === null) { console.log('tcp: #' + id + ' ignored ' + JSON.stringify(s.slice(0, 200))); return; }
    let text = s;
    try { text = decodeURIComponent(s.replace(/\+/g, ' ')); } catch (e) { /* not URL-encoded: as it came */ }
    console.log('tcp: #' + id + ' raw caption [' + channel + '] ' + JSON.stringify(text));
    handOff(channel, {}, text);
  }

  function parse() {
    for (;;) {
      const m = /<(login|line)(?=[\s\/>])/.exec(buf);
      if (!m) { // keep what may be a split "<login" or "<line"
        const lt = buf.lastIndexOf('<');
        handleRaw(lt < 0 ? buf : buf.slice(0, lt));
        buf = lt < 0 ? '' : buf.slice(lt);
        return;
      }
      if (m.index > 0) {
        handleRaw(buf.slice(0, m.index));
        buf = buf.slice(m.index);
      }
      const end = tagEnd(buf, 1);
      if (end < 0) return;
      const open = buf.slice(0, end);
      const attrs = parseAttrs(open.slice(m[1].length + 1));
      if (m[1] === 'login') {
        channel = [attrs.program, attrs.type, attrs.language].map((x) => (x || '').trim()).join(',');
        console.log('tcp: #' + id + ' login user=' + JSON.stringify(attrs.user || '') + ' channel [' + channel + '] src=' + JSON.stringify(attrs.src || ''));
        buf = buf.slice(end);
        continue;
      }
      if (/\/\s*>$/.test(open)) { buf = buf.slice(end); handleLine(attrs, ''); continue; }
      const close = buf.indexOf('</line>', end);
      if (close < 0) return;
      const content = buf.slice(end, close);
      buf = buf.slice(close + 7);
      handleLine(attrs, content);
    }
  }

  sock.on('data', (d) => {
    buf += dec.write(d);
    if (buf.length > 4 * 1024 * 1024) { console.log('tcp: #' + id + ' oversized unterminated data dropped'); buf = ''; }
    parse();
  });
  sock.on('error', (e) => console.log('tcp: #' + id + ' ' + e.message));
  sock.on('close', () => console.log('tcp: #' + id + ' closed'));
});

server.on('error', (e) => { console.error('tcp: ' + e.message); process.exit(1); });
server.listen(listenPort, () => {
  console.log('tcp: listening on port ' + server.address().port + ', text server http://' + target.host + ':' + target.port);
});
