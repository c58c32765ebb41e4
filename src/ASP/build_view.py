#!/usr/bin/env python3
"""Builds the page's string resource from ConsolidateRefund.aspx.view.

Usage: build_view.py VIEW RES

The view holds the slices the page class reads, in order, each after a line
"@@slice OFFSET LENGTH". A slice's text runs to the next marker line, less the
line break just before it. Each slice is padded with spaces to its length: at
"@@pad@@" when the slice has it (the place where spaces are harmless), else at
its end. Lines before the first marker are notes. The resource (ASCII, as the
class reads it) goes into a Win32 .res file: the empty first entry, then type
0xEBB, id 101.
"""
import re
import struct
import sys

PAD = "@@pad@@"


def slices(text):
    parts = re.split(r"^@@slice (\d+) (\d+)\n", text, flags=re.M)
    for i in range(1, len(parts), 3):
        body = parts[i + 2]
        if body.endswith("\n"):
            body = body[:-1]
        yield int(parts[i]), int(parts[i + 1]), body


def build(text):
    out = []
    pos = 0
    for offset, length, body in slices(text):
        where = "slice @%d" % offset
        if offset != pos:
            sys.exit("%s: expected offset %d (slices out of order or not contiguous)" % (where, pos))
        head, _, tail = body.partition(PAD)
        size = len((head + tail).encode("utf-8"))
        if size > length:
            sys.exit("%s: %d bytes, longer than its length %d by %d" % (where, size, length, size - length))
        if not body.isascii():
            sys.exit("%s: not ASCII (the page reads its slices as ASCII; use an entity)" % where)
        out.append((head + " " * (length - size) + tail).encode("ascii"))
        pos += length
    if pos == 0:
        sys.exit("no @@slice markers found")
    return b"".join(out)


def entry(type_id, name_id, data, flags):
    header = struct.pack("<IIHHHHIHHII", len(data), 32, 0xFFFF, type_id, 0xFFFF, name_id, 0, flags, 0, 0, 0)
    return header + data + b"\0" * (-len(data) % 4)


def main():
    if len(sys.argv) != 3:
        sys.exit(__doc__)
    with open(sys.argv[1], encoding="utf-8", newline="") as f:
        data = build(f.read())
    with open(sys.argv[2], "wb") as f:
        f.write(entry(0, 0, b"", 0) + entry(0xEBB, 101, data, 0x30))
    print("%s: %d bytes of view" % (sys.argv[2], len(data)))


if __name__ == "__main__":
    main()
