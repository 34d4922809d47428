# Builds the Win32 resource (type 101) that the page classes read their static markup from. Each
# file <offset>-<length>.html here is one slice, placed at its offset; the room between slices
# belongs to no page and is filled with spaces.
import glob, os, struct, sys

data = bytearray()
for path in glob.glob(os.path.join(os.path.dirname(os.path.abspath(__file__)), "*-*.html")):
    offset, length = map(int, os.path.basename(path)[:-5].split("-"))
    text = open(path, "rb").read()
    if len(text) != length:
        sys.exit(f"{path}: {len(text)} bytes, but the page class writes {length}")
    data.extend(b" " * (offset + length - len(data)))
    data[offset:offset + length] = text
empty = struct.pack("<IIHHHH16x", 0, 32, 0xFFFF, 0, 0xFFFF, 0)
header = struct.pack("<IIHHHHIHHII", len(data), 32, 0xFFFF, 101, 0xFFFF, 101, 0, 0x30, 0, 0, 0)
open(sys.argv[1], "wb").write(empty + header + data + b"\0" * (-len(data) % 4))
