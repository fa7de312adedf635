#!/usr/bin/env python3
"""Makes the chart images of DWDmarine's web stand-in: blank placeholders in each chart's
proportions, each in its own colour, under site/<host>/. The ICOOPEU runs get file times an
hour apart with 12 UTC the newest, and only that run gets its later charts."""
import colorsys, os, struct, time, zlib

SITE = os.path.join(os.path.dirname(os.path.abspath(__file__)), 'site')


def png(path, width, height, rgb):
    raw = b''.join(b'\x00' + bytes(rgb) * width for _ in range(height))
    def chunk(kind, data):
        return struct.pack('>I', len(data)) + kind + data + struct.pack('>I', zlib.crc32(kind + data))
    os.makedirs(os.path.dirname(path), exist_ok=True)
    with open(path, 'wb') as f:
        f.write(b'\x89PNG\r\n\x1a\n' + chunk(b'IHDR', struct.pack('>IIBBBBB', width, height, 8, 2, 0, 0, 0))
                + chunk(b'IDAT', zlib.compress(raw, 9)) + chunk(b'IEND', b''))


charts = [('www.dwd.de/DWD/wetter/sat/bilder/meteosat/satbild_hrvir_akt.png', 800, 600),
          ('opendata.dwd.de/weather/charts/analysis/Z__C_EDZW_LATEST_tka01,ana_bwkman_dwdna_O_000000_000000_LATEST_WV12.png', 1280, 910)]
charts += [('opendata.dwd.de/weather/charts/forecasts/icon/global/na/Z__C_EDZW_LATEST_nwv01,ico_tkb_na_N_000%s_000000_LATEST_WV12.png' % h, 1280, 910)
           for h in ('036', '048', '060', '084', '108')]
charts += [('www.wetterzentrale.de/maps/ICOOPEU%s_0_1.png' % run, 959, 770) for run in ('00', '06', '12', '18')]
charts += [('www.wetterzentrale.de/maps/ICOOPEU12_%s_1.png' % h, 959, 770) for h in ('24', '36', '48', '60', '72')]
charts += [('www.dwd.de/DWD/wetter/wv_spez/seewetter/%s_%s.png' % (area, h), 640, 468)
           for area in ('nordsa', 'ostsa', 'wmitme', 'omitme') for h in ('00', '24', '48', '72')]
for i, (name, width, height) in enumerate(charts):
    rgb = [round(c * 255) for c in colorsys.hsv_to_rgb(i / len(charts), 0.5, 0.9)]
    png(os.path.join(SITE, name), width, height, rgb)
now = time.time()
for run, hours in (('00', 4), ('06', 3), ('12', 1), ('18', 2)):
    os.utime(os.path.join(SITE, 'www.wetterzentrale.de/maps/ICOOPEU%s_0_1.png' % run), (now - hours * 3600,) * 2)
