#!/usr/bin/env python3
# Stand-in game (not the real game's data): writes data/LINKDATA_BNS.lnk, LINKDATA_BNS.IDX,
# LINKDATA_JNS.lnk and LINKDATA_TNS.lnk under a game folder, holding at the offsets of the
# editor's slots.txt what the editor reads there (see the layouts in the README).
# Usage: game.py SLOTS_TXT GAME_FOLDER
import os
import struct
import sys

SUB_SIZES = [(64, 64), (32, 32), (64, 32), (32, 32)]  # (height, width) of sub-texture k
NAMED = set(range(0, 54)) | set(range(63, 92)) | set(range(131, 210))  # rows the 3D list names
MOTIONS = 40
D2_TABLES = ["tietu_j_n"] + ["tietu_j_n%d" % k for k in range(2, 11)]
DXT1_TABLES = {"tietu_j_n5", "tietu_j_n8", "tietu_j_n10"}


def rgb565(r, g, b):
    return (r >> 3) << 11 | (g >> 2) << 5 | b >> 3


def solid(height, width, colour, dxt1=False):
    """DXT data of one solid colour: every 4x4 block the same."""
    c = rgb565(*colour)
    block = struct.pack("<HHI", c, c, 0)
    if not dxt1:
        block = bytes([255, 255, 0, 0, 0, 0, 0, 0]) + block
    return block * ((height // 4) * (width // 4))


def slot_3d(i):
    """3D slot i: byte 16 = N, table of N+1 entries at 0x18 + 4N, 8-byte header before each texture."""
    n = 1 + i % 3
    datas = [solid(h, w, ((i * 37) % 256, k * 80, 255 - (i * 11) % 256)) for k, (h, w) in enumerate(SUB_SIZES[: n + 1])]
    e = [4 * n]
    for d in datas[:-1]:
        e.append(e[-1] + len(d) + 8)
    head = bytearray(0x18 + 4 * n)
    head[16] = n
    body = bytearray()
    for d in datas:
        body += bytes(8) + d
    return bytes(head) + struct.pack("<%dI" % (n + 1), *e) + bytes(body)


def model(i):
    length = 192 + (i % 5) * 16
    m = bytearray((i + j) & 255 for j in range(length))
    m[0:12] = bytes([95, 77, 49, 71, 0, 0, 0, 0]) + struct.pack("<I", length)
    return bytes(m)


def motion(k):
    return bytes((k * 7 + j) & 255 for j in range(8000 + 500 * k))


def slot_2d(table, r, edition):
    colour = ((D2_TABLES.index(table) * 25) % 256, (r * 3) % 256, 60 if edition == "JNS" else 200)
    return bytes(44) + solid(32, 32, colour, table in DXT1_TABLES)


def read_tables(path):
    tables = {}
    for line in open(path):
        parts = line.split()
        if parts:
            tables[parts[0]] = [int(v, 16) for v in parts[1:]]
    return tables


def place(buf, at, data):
    if len(buf) < at + len(data):
        buf.extend(bytes(at + len(data) - len(buf)))
    buf[at: at + len(data)] = data


def write_game(tables, folder):
    data = os.path.join(folder, "data")
    os.makedirs(data, exist_ok=True)
    bns = bytearray()
    for i, at in enumerate(tables["tietu_n"]):
        slot = slot_3d(i)
        assert tables["tietu_big"][i] == len(slot) - 1, "slots.txt and the stand-in game disagree"
        place(bns, at, slot)
    for i, at in enumerate(tables["moxing"]):
        if i in NAMED:
            place(bns, at, model(i))
    start = (len(bns) + 0x7FF) // 0x800 * 0x800 + 0x800
    idx = bytearray(0x29A0 + 32 * MOTIONS)
    for k in range(MOTIONS):
        m = motion(k)
        place(bns, start, m)
        idx[0x29A0 + 32 * k + 1: 0x29A0 + 32 * k + 4] = (start // 0x800).to_bytes(3, "big")
        idx[0x29A0 + 32 * k + 9: 0x29A0 + 32 * k + 12] = len(m).to_bytes(3, "big")
        start = (start + len(m) + 0x7FF) // 0x800 * 0x800
    open(os.path.join(data, "LINKDATA_BNS.lnk"), "wb").write(bns)
    open(os.path.join(data, "LINKDATA_BNS.IDX"), "wb").write(idx)
    for edition in ("JNS", "TNS"):
        d2 = bytearray()
        for table in D2_TABLES:
            for r, at in enumerate(tables[table]):
                place(d2, at, slot_2d(table, r, edition))
        open(os.path.join(data, "LINKDATA_%s.lnk" % edition), "wb").write(d2)


if __name__ == "__main__":
    write_game(read_tables(sys.argv[1]), sys.argv[2])
