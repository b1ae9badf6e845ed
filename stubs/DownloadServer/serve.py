# Stand-in for the download server: serves a folder over http on 127.0.0.1, sending each file at
# no more than RATE bytes a second, so that a download lasts long enough to be paused.
# Usage: python3 serve.py PORT FOLDER [RATE]
import functools
import http.server
import sys
import time


class ThrottledHandler(http.server.SimpleHTTPRequestHandler):
    def copyfile(self, source, outputfile):
        while True:
            chunk = source.read(16384)
            if not chunk:
                break
            outputfile.write(chunk)
            time.sleep(len(chunk) / RATE)


PORT, FOLDER = int(sys.argv[1]), sys.argv[2]
RATE = float(sys.argv[3]) if len(sys.argv) > 3 else 1e12
server = http.server.ThreadingHTTPServer(("127.0.0.1", PORT), functools.partial(ThrottledHandler, directory=FOLDER))
print("Serving %s on 127.0.0.1:%d" % (FOLDER, PORT), flush=True)
server.serve_forever()
