"""Local SMTP server for the tests (Debian's python3-aiosmtpd).

usage: smtp_sink.py PORT FOLDER
Each received mail goes into FOLDER/<n>/: from.txt, to.txt, subject.txt, one <type>.txt per
text part (plain.txt, html.txt), and each attachment under its file name; a zip attachment is
also unpacked into <name>.unzipped/. Prints "ready" once listening; stops when stdin closes.
"""
import email, email.policy, io, os, sys, zipfile
from aiosmtpd.controller import Controller


class Store:
    def __init__(self, folder):
        self.folder, self.count = folder, 0

    async def handle_DATA(self, server, session, envelope):
        self.count += 1
        mail_dir = os.path.join(self.folder, str(self.count))
        os.makedirs(mail_dir)
        msg = email.message_from_bytes(envelope.content, policy=email.policy.default)

        def put(name, data):
            with open(os.path.join(mail_dir, name), "wb") as f:
                f.write(data if isinstance(data, bytes) else data.encode("utf-8"))

        put("from.txt", envelope.mail_from)
        put("to.txt", ";".join(envelope.rcpt_tos))
        put("subject.txt", str(msg["subject"]))
        for part in msg.walk():
            if part.is_multipart():
                continue
            name = part.get_filename()
            if name:
                data = part.get_payload(decode=True)
                put(name, data)
                if name.lower().endswith(".zip"):
                    zipfile.ZipFile(io.BytesIO(data)).extractall(os.path.join(mail_dir, name + ".unzipped"))
            else:
                put(part.get_content_subtype() + ".txt", part.get_content())
        return "250 OK"


port, folder = int(sys.argv[1]), sys.argv[2]
controller = Controller(Store(folder), hostname="127.0.0.1", port=port)
controller.start()
print("ready", flush=True)
sys.stdin.read()
controller.stop()
