// Part of the text server stand-ins (tcp.js, textServer.js): decodes the HTML character
// references (named, decimal and hex) in the text that the program writes.
'use strict';

function htmlDecode(s) {
  const named = { amp: '&', lt: '<', gt: '>', quot: '"', apos: "'", nbsp: '\u00a0' };
  return s.replace(/&(#x[0-9a-f]+|#\d+|[a-z]+);/gi, (all, e) => {
    if (e[0] === '#') {
      const n = e[1] === 'x' || e[1] === 'X' ? parseInt(e.slice(2), 16) : parseInt(e.slice(1), 10);
      return n > 0 && n <= 0x10ffff ? String.fromCodePoint(n) : all;
    }
    const v = named[e.toLowerCase()];
    return v === undefined ? all : v;
  });
}

module.exports = { htmlDecode };
