#!/usr/bin/env python3
"""Stand-in for the two AI chat services AIClient talks to (Claude's messages endpoint and
OpenAI's chat completions endpoint), which cannot be reached here. It serves both on 127.0.0.1,
checks the key the way each service does, and answers in each service's JSON shape with a reply
computed from the request.

    python3 ai_stub.py PORT KEY
"""
import json
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer


def describe(model, messages, system, body):
    roles = ",".join(m.get("role", "") for m in messages)
    last = next((m.get("content", "") for m in reversed(messages) if m.get("role") == "user"), "")
    temperature = body.get("temperature", "none")
    return (f"model={model}; messages={len(messages)}; roles={roles}; system={system}; "
            f"temperature={temperature}; max_tokens={body.get('max_tokens')}; echo: {last}")


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"
    key = ""

    def answer(self, status, payload):
        data = json.dumps(payload).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "application/json")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def do_POST(self):
        length = int(self.headers.get("Content-Length") or 0)
        try:
            body = json.loads(self.rfile.read(length) or b"{}")
        except ValueError:
            return self.answer(400, {"error": {"type": "invalid_request_error", "message": "body is not JSON"}})
        if self.path == "/v1/messages":
            if self.headers.get("x-api-key") != self.key or not self.headers.get("anthropic-version"):
                return self.answer(401, {"type": "error", "error": {"type": "authentication_error",
                                                                     "message": "invalid x-api-key"}})
            text = describe(body.get("model"), body.get("messages", []), body.get("system", "none"), body)
            return self.answer(200, {"id": "msg_stub", "type": "message", "role": "assistant",
                                     "model": body.get("model"), "stop_reason": "end_turn",
                                     "content": [{"type": "text", "text": text}]})
        if self.path == "/v1/chat/completions":
            if self.headers.get("Authorization") != "Bearer " + self.key:
                return self.answer(401, {"error": {"message": "Incorrect API key provided",
                                                   "type": "invalid_request_error", "code": "invalid_api_key"}})
            messages = body.get("messages", [])
            system = next((m.get("content") for m in messages if m.get("role") == "system"), "none")
            text = describe(body.get("model"), messages, system, body)
            return self.answer(200, {"id": "chatcmpl-stub", "object": "chat.completion", "model": body.get("model"),
                                     "choices": [{"index": 0, "finish_reason": "stop",
                                                  "message": {"role": "assistant", "content": text}}]})
        self.answer(404, {"error": {"type": "not_found_error", "message": "no endpoint " + self.path}})

    def log_message(self, fmt, *args):
        sys.stderr.write("ai_stub: " + (fmt % args) + "\n")


if __name__ == "__main__":
    Handler.key = sys.argv[2]
    server = ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1])), Handler)
    print(f"ai_stub listening on http://127.0.0.1:{server.server_port}", flush=True)
    server.serve_forever()
