#!/usr/bin/env python3
# Stand-in for the mail server that the bug dialog's Send button mails its report to
# (braroTo Helper.SendMail, host smtp.mail.ru, port 25). A minimal SMTP server on this machine:
# it accepts every message and writes each one, as received, to a file of its own.
# Usage: python3 stubs/smtp_server.py [port] [folder]   (defaults: 25 and ./mail)
import os
import socketserver
import sys
import time

PORT = int(sys.argv[1]) if len(sys.argv) > 1 else 25
FOLDER = sys.argv[2] if len(sys.argv) > 2 else "mail"


class Session(socketserver.StreamRequestHandler):
    def reply(self, line):
        self.wfile.write((line + "\r\n").encode("ascii"))

    def handle(self):
        self.reply("220 localhost SMTP stand-in")
        sender, recipients = "", []
        for raw in self.rfile:
            line = raw.decode("utf-8", "replace").rstrip("\r\n")
            verb = line[:4].upper()
            if verb in ("HELO", "EHLO"):
                self.reply("250 localhost")
            elif verb == "MAIL":
                sender, recipients = line[10:].strip(), []
                self.reply("250 OK")
            elif verb == "RCPT":
                recipients.append(line[8:].strip())
                self.reply("250 OK")
            elif verb == "DATA":
                self.reply("354 End data with <CR><LF>.<CR><LF>")
                body = []
                for data in self.rfile:
                    if data.rstrip(b"\r\n") == b".":
                        break
                    body.append(data[1:] if data.startswith(b"..") else data)
                os.makedirs(FOLDER, exist_ok=True)
                name = os.path.join(FOLDER, "%d-%d.eml" % (time.time_ns(), os.getpid()))
                with open(name, "wb") as f:
                    f.write(("X-Envelope-From: %s\r\nX-Envelope-To: %s\r\n" % (sender, ", ".join(recipients))).encode("utf-8"))
                    f.writelines(body)
                print("message written to", name, flush=True)
                self.reply("250 OK")
            elif verb in ("RSET", "NOOP"):
                sender, recipients = ("", []) if verb == "RSET" else (sender, recipients)
                self.reply("250 OK")
            elif verb == "QUIT":
                self.reply("221 Bye")
                return
            else:
                self.reply("502 Command not implemented")


class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True


if __name__ == "__main__":
    with Server(("127.0.0.1", PORT), Session) as server:
        print("SMTP stand-in on 127.0.0.1:%d, messages to %s" % (PORT, os.path.abspath(FOLDER)), flush=True)
        server.serve_forever()
