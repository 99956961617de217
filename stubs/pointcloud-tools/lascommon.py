# Shared by the LAStools and potree converter stand-ins of this folder (lasinfo.exe, las2las.exe, laszip.exe,
# PotreeConverter.exe): argument paths as the Windows code writes them, and the LAS header fields they report.
import struct


def unix(p):
    """A path as the calling code writes it (backslashes) as a path of this machine."""
    return p.replace("\\", "/")


def read_header(path):
    """The LAS 1.x public header block: version, point format, count, scale, offset, min and max."""
    with open(path, "rb") as f:
        h = f.read(227)
    if h[:4] != b"LASF":
        raise ValueError("not a LAS file: " + path)
    scale = struct.unpack_from("<3d", h, 131)
    offset = struct.unpack_from("<3d", h, 155)
    maxx, minx, maxy, miny, maxz, minz = struct.unpack_from("<6d", h, 179)
    return {
        "version": "%d.%d" % (h[24], h[25]),
        "format": h[104] & 0x3F,
        "count": struct.unpack_from("<I", h, 107)[0],
        "scale": scale, "offset": offset,
        "min": (minx, miny, minz), "max": (maxx, maxy, maxz),
    }


def read_points(path):
    """The points of a LAS file as (x, y, z, r, g, b) tuples, RGB as stored (16 bit)."""
    h = read_header(path)
    with open(path, "rb") as f:
        raw = f.read()
    start = struct.unpack_from("<I", raw, 96)[0]
    # the record length from the file itself (other writers may pad records), RGB its last 6 bytes
    size = (len(raw) - start) // h["count"] if h["count"] else 0
    rgb_at = size - 6 if h["format"] in (2, 3) else None
    for i in range(h["count"]):
        o = start + i * size
        xi, yi, zi = struct.unpack_from("<3i", raw, o)
        x, y, z = (v * s + off for v, s, off in zip((xi, yi, zi), h["scale"], h["offset"]))
        r, g, b = struct.unpack_from("<3H", raw, o + rgb_at) if rgb_at else (0, 0, 0)
        yield (x, y, z, r, g, b)


def write_las12(path, points):
    """A LAS 1.2 file of point format 2 (x y z, intensity, RGB) from (x, y, z, r, g, b) tuples."""
    scale = (0.001, 0.001, 0.001)
    if points:
        mins = [min(p[i] for p in points) for i in range(3)]
        maxs = [max(p[i] for p in points) for i in range(3)]
    else:
        mins = maxs = [0.0, 0.0, 0.0]
    offset = [float(int(m)) for m in mins]
    hdr = bytearray(227)
    hdr[0:4] = b"LASF"
    hdr[24], hdr[25] = 1, 2
    struct.pack_into("<32s32s", hdr, 26, b"stand-in", b"las2las stand-in")
    struct.pack_into("<HIIBHI", hdr, 94, 227, 227, 0, 2, 26, len(points))
    struct.pack_into("<3d3d", hdr, 131, *scale, *offset)
    struct.pack_into("<6d", hdr, 179, maxs[0], mins[0], maxs[1], mins[1], maxs[2], mins[2])
    with open(path, "wb") as f:
        f.write(hdr)
        for x, y, z, r, g, b in points:
            xi, yi, zi = (int(round((v - o) / s)) for v, o, s in zip((x, y, z), offset, scale))
            f.write(struct.pack("<3iHBBbBH3H", xi, yi, zi, 0, 0, 0, 0, 0, 0, r, g, b))
