#!/usr/bin/env python3
# Stand-in for the two outside console model tools that the editor drives (installed beside it as
# OROCHIIE.exe, ORC.exe and orc.exe). Each opens a console window titled with its launcher's
# executable path, as Windows does, reads two typed lines (a mode and an entry number n), does
# the work in its own folder, opens its completion box and ends when its launcher has ended too.
#   OROCHIIE 1 n: entry n of LINKDATA_BNS.lnk by LINKDATA_BNS.IDX (16 bytes an entry: bytes 1..3
#                 the start in units of 0x800, 9..11 the size, big-endian) -> n.bin
#   ORC 1 n:      the model in n.bin, as long as its bytes 8..11 say -> n.ORCem (first half), n.ORCM
#   ORC 2 n:      n.ORCem + n.ORCM -> n_new.ORCM, its bytes 8..11 set to its length
# Windows are the registry of files that libuser32.so (user32.c) reads.
import os
import struct
import sys
import time

FOLDER = os.environ.get("USER32_WINDOWS") or "/tmp/user32-windows"
HERE = os.path.dirname(os.path.abspath(sys.argv[0]))
LAUNCHER = os.getppid()


def launcher_alive():
    return os.path.exists("/proc/%d" % LAUNCHER)


def launcher_path():
    args = open("/proc/%d/cmdline" % LAUNCHER, "rb").read().decode().split("\0")
    exe = next(a for a in args[1:] if a.lower().endswith(".exe"))
    return os.path.join(os.readlink("/proc/%d/cwd" % LAUNCHER), exe.replace("\\", "/"))


def open_window(title, k):
    os.makedirs(FOLDER, exist_ok=True)
    hwnd = os.getpid() * 10 + k
    path = os.path.join(FOLDER, str(hwnd))
    with open(path + ".tmp", "w", encoding="utf-8") as f:
        f.write("%d\n%s\n" % (os.getpid(), title))
    os.replace(path + ".tmp", path)
    return path


def wait_closed(window):
    while os.path.exists(window) and launcher_alive():
        time.sleep(0.05)


def read_lines(window, n):
    keys = window + ".keys"
    while launcher_alive():
        if os.path.exists(keys):
            lines = open(keys).read().split("\n")
            if len(lines) > n:
                return lines[:n]
        time.sleep(0.05)
    sys.exit(1)


def at(name):
    return os.path.join(HERE, name)


def main():
    tool = os.path.basename(sys.argv[0]).lower()
    console = open_window(os.path.normpath(launcher_path()), 0)
    mode, n = read_lines(console, 2)
    if tool.startswith("orochiie"):
        idx = open(at("LINKDATA_BNS.IDX"), "rb").read()[16 * int(n): 16 * int(n) + 16]
        start = int.from_bytes(idx[1:4], "big") * 0x800
        size = int.from_bytes(idx[9:12], "big")
        with open(at("LINKDATA_BNS.lnk"), "rb") as f:
            f.seek(start)
            open(at(n + ".bin"), "wb").write(f.read(size))
        title = "完成模型导出!BY OROCHI_FIE"
    elif mode == "1":
        model = open(at(n + ".bin"), "rb").read()
        model = model[: struct.unpack("<I", model[8:12])[0]]
        open(at(n + ".ORCem"), "wb").write(model[: len(model) // 2])
        open(at(n + ".ORCM"), "wb").write(model[len(model) // 2:])
        title = "完成!By ORCM_conv"
    else:
        model = bytearray(open(at(n + ".ORCem"), "rb").read() + open(at(n + ".ORCM"), "rb").read())
        model[8:12] = struct.pack("<I", len(model))
        open(at(n + "_new.ORCM"), "wb").write(model)
        title = "完成!By ORCem_conv"
    wait_closed(open_window(title, 1))
    if mode == "1":
        wait_closed(console)
    for window in (console, console + ".keys"):
        if os.path.exists(window):
            os.remove(window)


if __name__ == "__main__":
    main()
