"""A local SMTP sink for the mail tests: accepts every message on 127.0.0.1:<port> and writes it to <dir>."""
import os, socketserver, sys, time

port, folder = int(sys.argv[1]), sys.argv[2]
os.makedirs(folder, exist_ok=True)


class Handler(socketserver.StreamRequestHandler):
    def reply(self, line):
        self.wfile.write((line + "\r\n").encode())

    def handle(self):
        self.reply("220 localhost sink")
        data = None
        while True:
            line = self.rfile.readline()
            if not line:
                return
            cmd = line.decode(errors="replace").strip()
            if data is not None:
                if cmd == ".":
                    with open(os.path.join(folder, "%d.eml" % time.time_ns()), "wb") as f:
                        f.write(b"".join(data))
                    data = None
                    self.reply("250 OK")
                else:
                    data.append(line)
                continue
            verb = cmd[:4].upper()
            if verb == "EHLO":
                self.reply("250-localhost"); self.reply("250-AUTH PLAIN LOGIN"); self.reply("250 8BITMIME")
            elif verb == "AUTH":
                # Any credentials pass; PLAIN may carry them on the same line, LOGIN asks for both.
                args = cmd.split()[1:]
                prompts = ["VXNlcm5hbWU6", "UGFzc3dvcmQ6"] if args[:1] == ["LOGIN"] else ([] if len(args) > 1 else [""])
                for prompt in prompts:
                    self.reply("334 " + prompt); self.rfile.readline()
                self.reply("235 OK")
            elif verb == "DATA":
                data = []; self.reply("354 go ahead")
            elif verb == "QUIT":
                self.reply("221 bye"); return
            else:
                self.reply("250 OK")


socketserver.ThreadingTCPServer.allow_reuse_address = True
socketserver.ThreadingTCPServer(("127.0.0.1", port), Handler).serve_forever()
